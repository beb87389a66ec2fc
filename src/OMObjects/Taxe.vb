' Presents a tax record from the Objets100cLib tax object as read-only properties whose
' DisplayName attributes give French labels to components that read System.ComponentModel
' metadata, such as a property grid. Each getter reads the wrapped object when it is called, so
' values follow that object rather than a snapshot. A Nothing wrapper never throws: text
' properties give an empty string, numbers 0 and the flag False. Enumerated fields are turned into
' French captions by Select Case, and a value that no case matches also yields an empty string.
Imports System.ComponentModel

Namespace OMObjects
Public Class Taxe
    ''' <summary>
    ''' Wrapped tax object, set once by the constructor; every getter tests it for Nothing before
    ''' reading it.
    ''' </summary>
    Private _IBOTaxe As Objets100cLib.IBOTaxe3

    ''' <summary>
    ''' Accepts Nothing, and the instance then reports only default values.
    ''' </summary>
    Public Sub New(ByVal IBOTaxe As Objets100cLib.IBOTaxe3)
        _IBOTaxe = IBOTaxe
    End Sub

    <DisplayName("Compte général")> ReadOnly Property CG_Num() As String
        Get
            ' Reaches the number through the tax's linked general account, so it shows whichever
            ' account the tax points to at call time.
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.CompteG.CG_Num
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returned as the raw double with no scaling; 0 without a tax object.
    ''' </summary>
    <DisplayName("Assujettissement (%)")> ReadOnly Property TA_Assujet() As Double
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_Assujet
            Return 0
        End Get
    End Property

    <DisplayName("Code")> ReadOnly Property TA_Code() As String
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_Code
            Return ""
        End Get
    End Property

    <DisplayName("Grille de base")> ReadOnly Property TA_GrilleBase() As String
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_GrilleBase
            Return ""
        End Get
    End Property

    <DisplayName("Grille de taxe")> ReadOnly Property TA_GrilleTaxe() As String
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_GrilleTaxe
            Return ""
        End Get
    End Property

    <DisplayName("Intitulé")> ReadOnly Property TA_Intitule() As String
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_Intitule
            Return ""
        End Get
    End Property

    <DisplayName("Taxe non perçue")> ReadOnly Property TA_NP() As Boolean
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_NP
            ' Nothing converted to Boolean is False, so without a tax object the flag reads as
            ' unset.
            Return Nothing
        End Get
    End Property

    <DisplayName("Provenance")> ReadOnly Property TA_Provenance() As String
        Get
            If _IBOTaxe IsNot Nothing Then
                ' Eight provenance values are mapped, for example TaxeProvenanceTypeIntracom shows
                ' as "Intra-communautaire"; any other value falls out of the Select and reaches
                ' the empty-string return below.
                Select Case _IBOTaxe.TA_Provenance
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeNational : Return "Nationale"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeIntracom : Return "Intra-communautaire"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeExport : Return "Export"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeDivers1 : Return "Divers 1"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeDivers2 : Return "Divers 2"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeDivers3 : Return "Divers 3"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeDivers4 : Return "Divers 4"
                    Case Objets100cLib.TaxeProvenanceType.TaxeProvenanceTypeDivers5 : Return "Divers 5"
                End Select
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Code regroupement")> ReadOnly Property TA_Regroup() As String
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_Regroup
            Return ""
        End Get
    End Property

    <DisplayName("Sens")> ReadOnly Property TA_Sens() As String
        Get
            If _IBOTaxe IsNot Nothing Then
                ' Only the deductible and collected directions are mapped; any other value ends at
                ' the empty string below, the same as a missing tax.
                Select Case _IBOTaxe.TA_Sens
                    Case Objets100cLib.TaxeSensType.TaxeSensTypeDeductible : Return "Déductible"
                    Case Objets100cLib.TaxeSensType.TaxeSensTypeCollecte : Return "Collectée"
                End Select
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The raw rate, whose meaning depends on TA_TTaux: a percentage, a fixed amount or a
    ''' per-quantity amount.
    ''' </summary>
    <DisplayName("Taux")> ReadOnly Property TA_Taux() As Double
        Get
            If _IBOTaxe IsNot Nothing Then Return _IBOTaxe.TA_Taux
            Return 0
        End Get
    End Property

    <DisplayName("Type de Taux")> ReadOnly Property TA_TTaux() As String
        Get
            If _IBOTaxe IsNot Nothing Then
                ' Maps the three rate kinds to "Taux %", "Montant" or "Quantité"; an unlisted
                ' value gives an empty string.
                Select Case _IBOTaxe.TA_TTaux
                    Case Objets100cLib.TaxeTauxType.TaxeTauxTypePourcent : Return "Taux %"
                    Case Objets100cLib.TaxeTauxType.TaxeTauxTypeMontant : Return "Montant"
                    Case Objets100cLib.TaxeTauxType.TaxeTauxTypeQuantite : Return "Quantité"
                End Select
            End If
            Return ""
        End Get
    End Property

    <DisplayName("Type de Taux")> ReadOnly Property TA_Type() As String
        Get
            If _IBOTaxe IsNot Nothing Then
                ' Ten tax kinds are mapped, for example TaxeTypeTVAEncaiss becomes
                ' "TVA/Encaissement"; an unlisted value gives an empty string, so the caption is
                ' blank rather than an error.
                Select Case _IBOTaxe.TA_Type
                    Case Objets100cLib.TaxeType.TaxeTypeTVADebit : Return "TVA/Débit"
                    Case Objets100cLib.TaxeType.TaxeTypeTVAEncaiss : Return "TVA/Encaissement"
                    Case Objets100cLib.TaxeType.TaxeTypeTPHT : Return "TP/HT"
                    Case Objets100cLib.TaxeType.TaxeTypeTPTTC : Return "TP/TTC"
                    Case Objets100cLib.TaxeType.TaxeTypeTPPoids : Return "TP/Poids"
                    Case Objets100cLib.TaxeType.TaxeTypeCEE : Return "TVA/CEE"
                    Case Objets100cLib.TaxeType.TaxeTypeSurtaxe : Return "Surtaxe"
                    Case Objets100cLib.TaxeType.TaxeTypeIRPF : Return "IRPF"
                    Case Objets100cLib.TaxeType.TaxeTypeAgraire : Return "Agraire"
                    Case Objets100cLib.TaxeType.TaxeTypeIGIC : Return "IGIC"
                End Select
            End If
            Return ""
        End Get
    End Property

End Class

End Namespace
