' Shows one payment-term line of a third party, held as an IBOTiersReglement3, as read-only
' labelled strings and numbers for display. Condition and repartition enums are turned into French
' text, and the repartition value is formatted with two decimals. The payment days are joined into
' a comma list. The linked payment method is wrapped once in a P_Reglement and reused.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports System.ComponentModel
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports Objets100cLib

Namespace Tables
<TypeConverter(GetType(SerializableExpandableObjectConverter))>
Public Class F_ReglementT

    Sub New(IBOTiersReglement As Objets100cLib.IBOTiersReglement3)
        _IBOTiersReglement = IBOTiersReglement
    End Sub
    Dim _IBOTiersReglement As Objets100cLib.IBOTiersReglement3
    Dim _P_Reglement As P_Reglement = Nothing


    <DisplayName("Condition")>
    Public ReadOnly Property RT_Condition As String
        Get
            If _IBOTiersReglement IsNot Nothing Then
                ' Three known condition values have labels; anything else gives "".
                Select Case _IBOTiersReglement.Condition
                    Case ReglementConditionType.ReglementConditionTypeJour : Return "Jour(s) net(s)"
                    Case ReglementConditionType.ReglementConditionTypeMois : Return "Fin mois civil"
                    Case ReglementConditionType.ReglementConditionTypeMoisCivil : Return "Fin mois"
                    Case Else : Return ""
                End Select
            Else
                Return ""
            End If

        End Get
    End Property

    <DisplayName("Jour")>
    Public ReadOnly Property RT_NbJour As Integer
        Get
            If _IBOTiersReglement IsNot Nothing Then
                Return _IBOTiersReglement.NbJour
            Else
                ' Nothing converts to 0 for Integer, so a missing line reads as 0 days.
                Return Nothing
            End If

        End Get
    End Property


    <DisplayName("Valeur")>
    Public ReadOnly Property Valeur As String
        Get
            If _IBOTiersReglement IsNot Nothing Then
                ' Balance lines show "Solde". Amount lines show VRepart with two decimals, so
                ' 1234.5 gives "1,234.50" under an English culture. Percent lines add " %", so 30
                ' gives "30.00 %". Separators follow the current culture.
                Select Case _IBOTiersReglement.TRepart
                    Case ReglementRepartitionType.ReglementRepartitionTypeEquilib : Return "Solde"
                    Case ReglementRepartitionType.ReglementRepartitionTypeMontant : Return String.Format("{0:n2}", _IBOTiersReglement.VRepart)
                    Case ReglementRepartitionType.ReglementRepartitionTypePourcent : Return String.Format("{0:n2} %", _IBOTiersReglement.VRepart)
                    Case Else : Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property


    <DisplayName("Le")>
    Public ReadOnly Property Le As String
        Get
            ' Checks day slots 1 to 6 in order and joins each one that tests true (non-zero) with
            ' commas and no spaces. For example, slots 5, 0, 20, 0, 0, 0 give "5,20", and all
            ' zeros give "".
            If _IBOTiersReglement IsNot Nothing Then
                Dim out As String = ""
                If _IBOTiersReglement.Le(1) Then out &= _IBOTiersReglement.Le(1)
                If _IBOTiersReglement.Le(2) Then
                    If out <> "" Then out &= ","
                    out &= _IBOTiersReglement.Le(2)
                End If
                If _IBOTiersReglement.Le(3) Then
                    If out <> "" Then out &= ","
                    out &= _IBOTiersReglement.Le(3)
                End If
                If _IBOTiersReglement.Le(4) Then
                    If out <> "" Then out &= ","
                    out &= _IBOTiersReglement.Le(4)
                End If
                If _IBOTiersReglement.Le(5) Then
                    If out <> "" Then out &= ","
                    out &= _IBOTiersReglement.Le(5)
                End If
                If _IBOTiersReglement.Le(6) Then
                    If out <> "" Then out &= ","
                    out &= _IBOTiersReglement.Le(6)
                End If
                Return out
            Else
                Return ""
            End If
        End Get
    End Property

    <DisplayName("Règlement")>
    Public ReadOnly Property N_Reglement As P_Reglement
        Get
            If _IBOTiersReglement IsNot Nothing Then
                ' Created on first access and reused afterwards; with no wrapped line it stays
                ' Nothing.
                If _P_Reglement Is Nothing Then _P_Reglement = New P_Reglement(_IBOTiersReglement.Reglement)
            End If
            Return _P_Reglement
        End Get
    End Property

End Class
End Namespace
