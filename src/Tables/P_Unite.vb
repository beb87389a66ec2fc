Imports FenvaRio.Sage.ObjetsMetiers.Tables

Namespace Tables

''' <summary>
''' Display wrapper over a unit. The U_ property names map to underlying members that lack the
''' prefix. Built with Nothing, the properties give "", False or 0.
''' </summary>
<System.ComponentModel.TypeConverterAttribute(GetType(SerializableExpandableObjectConverter))>
Public Class P_Unite

    ''' <summary>
    ''' The unit is held as given and nothing is copied at construction. Each getter reads it when
    ''' called.
    ''' </summary>
    Private _IBPUnite As Objets100cLib.IBPUnite
    Public Sub New(IBPUnite As Objets100cLib.IBPUnite)
        _IBPUnite = IBPUnite
    End Sub

    <System.ComponentModel.DisplayName("Intitulé")>
    Public ReadOnly Property U_Intitule As String
        Get
            If _IBPUnite IsNot Nothing Then Return _IBPUnite.Intitule
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Correspondance planning")>
    Public ReadOnly Property U_CorrespondancePlanning As Boolean
        Get
            ' Returns False for a Nothing wrapper, the same as a unit whose flag is off. Callers
            ' cannot tell the two apart from this property alone.
            If _IBPUnite IsNot Nothing Then Return _IBPUnite.CorrespondancePlanning
            Return False
        End Get
    End Property

    <System.ComponentModel.DisplayName("Nombre d'unité")>
    Public ReadOnly Property U_NbUnite As Double
        Get
            ' Returns 0 when nothing is wrapped, so 0 does not by itself show that a unit exists.
            If _IBPUnite IsNot Nothing Then Return _IBPUnite.NbUnite
            Return 0
        End Get
    End Property

    <System.ComponentModel.DisplayName("Unité de temps")>
    Public ReadOnly Property U_UniteTemps As String
        Get
            ' Seven time units map to labels. For example, UnitePlanningJour gives "Jour" and
            ' UnitePlanningAnnee gives "Année".
            If _IBPUnite IsNot Nothing Then
                ' Time units not listed give "".
                Select Case _IBPUnite.UniteTemps
                    Case Objets100cLib.UnitePlanning.UnitePlanningMinute : Return "Minute"
                    Case Objets100cLib.UnitePlanning.UnitePlanningHeure : Return "Heure"
                    Case Objets100cLib.UnitePlanning.UnitePlanningJour : Return "Jour"
                    Case Objets100cLib.UnitePlanning.UnitePlanningMois : Return "Mois"
                    Case Objets100cLib.UnitePlanning.UnitePlanningTrimestre : Return "Trimestre"
                    Case Objets100cLib.UnitePlanning.UnitePlanningSemestre : Return "Semestre"
                    Case Objets100cLib.UnitePlanning.UnitePlanningAnnee : Return "Année"
                End Select
            End If
            ' This fallback covers both a Nothing wrapper and any time unit outside the seven
            ' cases.
            Return ""
        End Get
    End Property

End Class
End Namespace
