Imports FenvaRio.Sage.ObjetsMetiers.Tables

Namespace Tables

''' <summary>
''' Display wrapper over a payment setting, with no cache: each New builds a separate instance.
''' Built with Nothing, every property gives "".
''' </summary>
<System.ComponentModel.TypeConverterAttribute(GetType(SerializableExpandableObjectConverter))>
Public Class P_Reglement

    ''' <summary>
    ''' The payment setting is held as given and nothing is copied at construction. Each getter
    ''' reads from it at the moment it is called.
    ''' </summary>
    Private _IBPReglement As Objets100cLib.IBPReglement3
    Public Sub New(IBPReglement As Objets100cLib.IBPReglement3)
        _IBPReglement = IBPReglement
    End Sub

    <System.ComponentModel.DisplayName("Intitulé")>
    Public ReadOnly Property R_Intitule As String
        Get
            If _IBPReglement IsNot Nothing Then Return _IBPReglement.R_Intitule
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Code")>
    Public ReadOnly Property R_Code As String
        Get
            If _IBPReglement IsNot Nothing Then Return _IBPReglement.R_Code
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Type")>
    Public ReadOnly Property R_Type As String
        Get
            ' ReglementTypeAucun maps to "Aucun", while an unlisted type or a missing wrapper maps
            ' to "". A setting explicitly typed as none therefore stays distinguishable from one
            ' with no data.
            If _IBPReglement IsNot Nothing Then
                ' Types not listed give "".
                Select Case _IBPReglement.R_Type
                    Case Objets100cLib.ReglementType.ReglementTypeAucun : Return "Aucun"
                    Case Objets100cLib.ReglementType.ReglementTypeBonAchat : Return "Bon d'achat"
                    Case Objets100cLib.ReglementType.ReglementTypeCarte : Return "Carte bancaire"
                    Case Objets100cLib.ReglementType.ReglementTypeCheque : Return "Chèque"
                    Case Objets100cLib.ReglementType.ReglementTypeEspece : Return "Espcèces"
                End Select
            End If
            ' This fallback is shared by a Nothing wrapper and by any type outside the five cases.
            Return ""
        End Get
    End Property

End Class
End Namespace
