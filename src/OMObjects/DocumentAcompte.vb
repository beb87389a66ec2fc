' Wraps one IBODocumentAcompte3 object as read-only display properties. Each getter walks from the
' held object to the value it needs, testing each link for Nothing on the way. When any link is
' missing, it returns Date.MinValue, 0 or an empty string instead.
Imports Objets100cLib


Namespace OMObjects
Public Class DocumentAcompte
    Private _Reglement As ModeDeReglement = Nothing
    ''' <summary>
    ''' Set once by the constructor. A Nothing argument is accepted, and every getter then returns
    ''' its default.
    ''' </summary>
    Private _IBODocumentAcompte As IBODocumentAcompte3

    Public Sub New(IBODocumentAcompte As IBODocumentAcompte3)
        _IBODocumentAcompte = IBODocumentAcompte
    End Sub

#Region "Proprietes"
    <System.ComponentModel.DisplayName("Date")>
    Public ReadOnly Property DR_Date() As Date
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                ' Dates in year 1900 or earlier count as unset and are reported as Date.MinValue.
                ' For example, 1 January 1900 gives MinValue, while a date in 1901 is returned as
                ' is.
                If (_IBODocumentAcompte.DR_Date.Year > 1900) Then
                    Return _IBODocumentAcompte.DR_Date
                End If
            End If
            Return Date.MinValue
        End Get
    End Property

    <System.ComponentModel.DisplayName("Libellé")>
    Public ReadOnly Property DR_Libelle() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                Return _IBODocumentAcompte.DR_Libelle
            End If
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Montant")>
    Public ReadOnly Property DR_Montant() As Double
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                Return _IBODocumentAcompte.DR_Montant
            End If
            Return 0
        End Get
    End Property

    <System.ComponentModel.DisplayName("Montant en devise")>
    Public ReadOnly Property DR_MontantDev() As Double
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                Return _IBODocumentAcompte.DR_MontantDev
            End If
            Return 0
        End Get
    End Property

    <System.ComponentModel.DisplayName("Règlement code")>
    Public ReadOnly Property R_Code() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                ' Payment code, label and type all come from the linked Reglement; without it,
                ' each returns an empty string.
                If (_IBODocumentAcompte.Reglement IsNot Nothing) Then
                    Return _IBODocumentAcompte.Reglement.R_Code
                End If
            End If
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Règlement intitulé")>
    Public ReadOnly Property R_Intitule() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                If (_IBODocumentAcompte.Reglement IsNot Nothing) Then
                    Return _IBODocumentAcompte.Reglement.R_Intitule
                End If
            End If
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Règlement type")>
    Public ReadOnly Property R_Type() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                If (_IBODocumentAcompte.Reglement IsNot Nothing) Then
                    ' Only five enum values get a French label. Any other value returns an empty
                    ' string, the same result as a missing Reglement.
                    Select Case _IBODocumentAcompte.Reglement.R_Type
                        Case ReglementType.ReglementTypeAucun : Return "Aucun"
                        Case ReglementType.ReglementTypeBonAchat : Return "Bon d’achat"
                        Case ReglementType.ReglementTypeCarte : Return "Carte"
                        Case ReglementType.ReglementTypeCheque : Return "Chèque"
                        Case ReglementType.ReglementTypeEspece : Return "Espèces"
                        Case Else : Return ""
                    End Select
                End If
            End If
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Règlement journal client")>
    Public ReadOnly Property JournalClient() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                If (_IBODocumentAcompte.Reglement IsNot Nothing) Then
                    ' Both the Reglement and its client journal must be present; the journal's
                    ' label is returned, not its code.
                    If (_IBODocumentAcompte.Reglement.JournalClient IsNot Nothing) Then
                        Return _IBODocumentAcompte.Reglement.JournalClient.JO_Intitule
                    End If
                End If
            End If
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Règlement journal fournisseur")>
    Public ReadOnly Property JournalFournisseur() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                If (_IBODocumentAcompte.Reglement IsNot Nothing) Then
                    ' Same chain as JournalClient, through the supplier journal.
                    If (_IBODocumentAcompte.Reglement.JournalFournisseur IsNot Nothing) Then
                        Return _IBODocumentAcompte.Reglement.JournalFournisseur.JO_Intitule
                    End If
                End If
            End If
            Return ""
        End Get
    End Property

    <System.ComponentModel.DisplayName("Devise")>
    Public ReadOnly Property Devise() As String
        Get
            If (_IBODocumentAcompte IsNot Nothing) Then
                If (_IBODocumentAcompte.DocumentPart IsNot Nothing) Then
                    ' TryCast gives Nothing when the owning document is not a sale document, so
                    ' the currency label is then empty. It is also empty when the sale document
                    ' has no Devise.
                    Dim cDoc As IBODocumentVente3 = TryCast(_IBODocumentAcompte.DocumentPart, IBODocumentVente3)
                    If (cDoc IsNot Nothing) Then
                        If (cDoc.Devise IsNot Nothing) Then
                            Return cDoc.Devise.D_Intitule
                        End If
                    End If
                End If
            End If
            Return ""
        End Get
    End Property
#End Region


End Class
End Namespace
