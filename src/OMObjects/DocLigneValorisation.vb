' Exposes the valuation of one Objets100c document line, sale or purchase, as read-only display
' properties. A constructor keeps the line and its Valorisation object. For sale lines it also
' decides once whether amounts are reported as absolute values, and fills up to three per-tax
' slots. Most getters then read live values through the held objects, falling back to 0 or an
' empty string when the object they need is Nothing. Taxes can be looked up in the slots by code,
' or summed across the valuation's own tax list by tax type through CPTAApplication.
Imports FenvaRio.Sage.ObjetsMetiers.OMObjects
Imports Objets100cLib

Namespace OMObjects
''' <summary>
''' Build one instance per document line. The inversion flag and the tax slots are fixed at
''' construction. Every other value is read again from the held objects on each get.
''' </summary>
Public Class DocLigneValorisation

#Region "Variables membre"
    ''' <summary>
    ''' Valuation of the line, taken from its Valorisation property. When it is Nothing, every
    ''' getter built on it returns 0, and the by-type tax sums return 0.
    ''' </summary>
    Private _IDocLigneValorisation As IDocLigneValorisation
    ''' <summary>
    ''' Only the field matching the constructor that was called is set. Getters that read the line
    ''' itself (unit prices, CMUP, Remise) test the sale line first.
    ''' </summary>
    Private _IBODocumentVenteLigne As IBODocumentVenteLigne3
    Private _IBODocumentAchatLigne As IBODocumentAchatLigne3
    ''' <summary>
    ''' Four slots, indices 0 to 3. Only 1 to 3 are ever filled, and only by the sale constructor,
    ''' so for purchase lines every slot stays Nothing.
    ''' </summary>
    Private _Taxe(3) As Valotaxe
    ''' <summary>
    ''' Sums over the valuation's taxes, each rounded to 4 decimals once summing is finished.
    ''' </summary>
    Private _TotalTaxesBaseCalcul As Double = 0
    Private _TotalTaxesBaseCalculDev As Double = 0
    Private _TotalTaxesBaseMontant As Double = 0
    Private _TotalTaxesBaseMontantDev As Double = 0
    'Facture inversée = Avoir : valeur positive dans l'en-tête (Métier Sage)
    'inversion du montant
    Private _InverserMontant As Boolean = False
#End Region

#Region "Constructeur"
    ''' <summary>
    ''' The line's Valorisation is read before any test for Nothing, so the argument must be a real
    ''' line.
    ''' </summary>
    Public Sub New(IBODocumentVenteLigne As IBODocumentVenteLigne3)
        _IBODocumentVenteLigne = IBODocumentVenteLigne
        _IDocLigneValorisation = _IBODocumentVenteLigne.Valorisation
        _TotalTaxesBaseCalcul = 0
        _TotalTaxesBaseCalculDev = 0
        _TotalTaxesBaseMontant = 0
        _TotalTaxesBaseMontantDev = 0

        'inversion de signe dans le montant
        If IBODocumentVenteLigne IsNot Nothing AndAlso (IBODocumentVenteLigne.DocumentVente.DO_Type = DocumentType.DocumentTypeVenteFacture Or IBODocumentVenteLigne.DocumentVente.DO_Type = DocumentType.DocumentTypeVenteFactureCpta) AndAlso (IBODocumentVenteLigne.DocumentVente.DO_Provenance = DocumentProvenanceType.DocProvenanceAvoir Or IBODocumentVenteLigne.DocumentVente.DO_Provenance = DocumentProvenanceType.DocProvenanceRetour) Then
            _InverserMontant = True
        End If

        ' Without a valuation, the totals stay 0 and all tax slots stay Nothing.
        If (_IDocLigneValorisation IsNot Nothing) Then
            For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
                _TotalTaxesBaseCalcul += taxe.BaseCalcul
                _TotalTaxesBaseCalculDev += taxe.BaseCalculDev
                _TotalTaxesBaseMontant += taxe.Montant
                _TotalTaxesBaseMontantDev += taxe.MontantDev
            Next taxe
            ' Rounding happens once, on the finished sum, so 0.33333 + 0.33333 = 0.66666 is kept
            ' as 0.6667.
            _TotalTaxesBaseCalcul = Math.Round(_TotalTaxesBaseCalcul, 4)
            _TotalTaxesBaseCalculDev = Math.Round(_TotalTaxesBaseCalculDev, 4)
            _TotalTaxesBaseMontant = Math.Round(_TotalTaxesBaseMontant, 4)
            _TotalTaxesBaseMontantDev = Math.Round(_TotalTaxesBaseMontantDev, 4)

            ' Two paths. When the valuation lists taxes, each slot wraps the matching valued tax.
            ' When it lists none, each slot is built from the line's own tax definition with a
            ' zero amount.
            If (_IDocLigneValorisation.Taxes.Count > 0) Then
                ' For each position 1 to 3, the line's indexed property gives the tax at that
                ' position. Its TA_Code selects the valuation tax with the same code, compared
                ' exactly and case-sensitively. If several valuation taxes share the code, the
                ' last one wins. If none does, the slot stays Nothing.
                For iTaxe As Integer = 1 To 3
                    Dim TA_Code As String
                    If (_IBODocumentVenteLigne(iTaxe) IsNot Nothing) Then
                        TA_Code = _IBODocumentVenteLigne(iTaxe).TA_Code

                        For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
                            If (taxe.Code = TA_Code) Then
                                ' The inversion flag is passed on, so the slot gets the same sign
                                ' setting as the line.
                                _Taxe(iTaxe) = New Valotaxe(taxe, _InverserMontant)
                            End If
                        Next taxe
                    End If
                Next
            Else
                ' Reached when the valuation exists but lists no tax; positions with no tax on the
                ' line leave their slot Nothing.
                For iTaxe As Integer = 1 To 3
                    If (_IBODocumentVenteLigne(iTaxe) IsNot Nothing) Then
                        'on ne renseigne que les infos générales. La valorisation n'est pas donnée par Sage au niveau des taxes dans les devis ou avoirs
                        _Taxe(iTaxe) = New Valotaxe(Nothing, _InverserMontant)
                        ' With no valued tax to wrap, rate, code and label are copied from the
                        ' line's tax definition after construction.
                        _Taxe(iTaxe).Taux = _IBODocumentVenteLigne(iTaxe).TA_Taux
                        _Taxe(iTaxe).Code = _IBODocumentVenteLigne(iTaxe).TA_Code
                        _Taxe(iTaxe).Libelle = _IBODocumentVenteLigne(iTaxe).TA_Intitule
                        _Taxe(iTaxe).Montant = 0
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Purchase lines never set the inversion flag and never fill the tax slots. Taxe01 to Taxe03
    ''' are therefore Nothing and the by-code lookups return 0 or an empty string. The by-type sums
    ''' still work, because they read the valuation's tax list directly.
    ''' </summary>
    Public Sub New(IBODocumentAchatLigne As IBODocumentAchatLigne3)
        _IBODocumentAchatLigne = IBODocumentAchatLigne
        _IDocLigneValorisation = _IBODocumentAchatLigne.Valorisation
        _TotalTaxesBaseCalcul = 0
        _TotalTaxesBaseCalculDev = 0
        _TotalTaxesBaseMontant = 0
        _TotalTaxesBaseMontantDev = 0

        ' Same totals computation as the sale constructor, including the 4-decimal rounding.
        If (_IDocLigneValorisation IsNot Nothing) Then
            For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
                _TotalTaxesBaseCalcul += taxe.BaseCalcul
                _TotalTaxesBaseCalculDev += taxe.BaseCalculDev
                _TotalTaxesBaseMontant += taxe.Montant
                _TotalTaxesBaseMontantDev += taxe.MontantDev
            Next taxe
            _TotalTaxesBaseCalcul = Math.Round(_TotalTaxesBaseCalcul, 4)
            _TotalTaxesBaseCalculDev = Math.Round(_TotalTaxesBaseCalculDev, 4)
            _TotalTaxesBaseMontant = Math.Round(_TotalTaxesBaseMontant, 4)
            _TotalTaxesBaseMontantDev = Math.Round(_TotalTaxesBaseMontantDev, 4)
        End If
    End Sub
#End Region

#Region "Propriétés"
    ''' <summary>HT Montant depense ou recette HT</summary>
    <System.ComponentModel.DisplayName("Montant HT")> _
    Public ReadOnly Property HT() As Double
        Get
            ' Pattern shared by the valuation getters that follow: 0 without a valuation, Math.Abs
            ' when inverted, otherwise the raw value. A negative amount on a non-inverted line
            ' therefore keeps its sign.
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.HT)
                Else
                    Return _IDocLigneValorisation.HT
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant HT brut</summary>
    <System.ComponentModel.DisplayName("Montant HT brut")> _
    Public ReadOnly Property HTBrut() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.HTBrut)
                Else
                    Return _IDocLigneValorisation.HTBrut
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant HT en devise</summary>
    <System.ComponentModel.DisplayName("Montant HT en devise")> _
    Public ReadOnly Property HTDev() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.HTDev)
                Else
                    Return _IDocLigneValorisation.HTDev
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant HT net</summary>
    <System.ComponentModel.DisplayName("Montant HT net")> _
    Public ReadOnly Property HTNet() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.HTNet)
                Else
                    Return _IDocLigneValorisation.HTNet
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant HT net en devise</summary>
    <System.ComponentModel.DisplayName("Montant HT net en devise")> _
    Public ReadOnly Property HTNetDev() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.HTNetDev)
                Else
                    Return _IDocLigneValorisation.HTNetDev
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Marge</summary>
    <System.ComponentModel.DisplayName("Marge")> _
    Public ReadOnly Property Marge() As Double
        Get
            ' Read from the valuation as is and only made absolute when inverted;
            ' MargeEnPourcentage divides this value by HT.
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.Marge)
                Else
                    Return _IDocLigneValorisation.Marge
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Marge en pourcentage</summary>
    <System.ComponentModel.DisplayName("Marge en pourcentage")> _
    Public ReadOnly Property MargeEnPourcentage() As Double
        Get
            'inversion de signe dans le montant
            If _InverserMontant = True Then
                ' Margin as a percent of HT, floored at 0 and rounded to 4 decimals. Example:
                ' Marge 25 and HT 200 give 12.5, and a negative margin gives 0. With HT at 0, the
                ' Double division does not throw; it yields NaN or an infinite value.
                Return Math.Abs(Math.Round(Math.Max(0, Marge / HT * 100), 4))
            Else
                Return Math.Round(Math.Max(0, Marge / HT * 100), 4)
            End If
        End Get
    End Property

    ''' <summary>Poids brut</summary>
    <System.ComponentModel.DisplayName("Poids brut")> _
    Public ReadOnly Property PoidsBrut() As Double
        Get
            ' Weights follow the same absolute-value rule as the amounts when the line is
            ' inverted.
            If _IDocLigneValorisation IsNot Nothing Then
                'Facture inversée = Avoir : valeur positive dans l'en-tête (Métier Sage)
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.PoidsBrut)
                Else
                    Return _IDocLigneValorisation.PoidsBrut
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Poids net</summary>
    <System.ComponentModel.DisplayName("Poids net")> _
    Public ReadOnly Property PoidsNet() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'Facture inversée = Avoir : valeur positive dans l'en-tête (Métier Sage)
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.PoidsNet)
                Else
                    Return _IDocLigneValorisation.PoidsNet
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Prix de revient</summary>
    <System.ComponentModel.DisplayName("Prix de revient")> _
    Public ReadOnly Property PrixRevient() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'Facture inversée = Avoir : valeur positive dans l'en-tête (Métier Sage)
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.PrixRevient)
                Else
                    Return _IDocLigneValorisation.PrixRevient
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Prix unitaire brut = Prix unitaire HT</summary>
    <System.ComponentModel.DisplayName("Prix unitaire brut")> _
    Public ReadOnly Property PU_Brut() As Double
        Get
            ' Read from the line itself rather than the valuation, so it does not depend on
            ' Valorisation being set. The purchase branch returns the raw price; the inversion
            ' flag is never set for purchase lines.
            If _IBODocumentVenteLigne IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentVenteLigne.DL_PrixUnitaire)
                Else
                    Return _IBODocumentVenteLigne.DL_PrixUnitaire
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PrixUnitaire
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Prix unitaire net = Prix unitaire net hors taxe</summary>
    <System.ComponentModel.DisplayName("Prix unitaire net")> _
    Public ReadOnly Property PU_Net() As Double
        Get
            ' Net unit prices come from the valuation, unlike PU_Brut, which reads the line.
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.PU_Net)
                Else
                    Return _IDocLigneValorisation.PU_Net
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Prix unitaire net en devise</summary>
    <System.ComponentModel.DisplayName("Prix unitaire net en devise")> _
    Public ReadOnly Property PU_NetDev() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.PU_NetDev)
                Else
                    Return _IDocLigneValorisation.PU_NetDev
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Quantité</summary>
    <System.ComponentModel.DisplayName("Quantité")> _
    Public ReadOnly Property Qte() As Double
        Get
            ' Quantities are also made absolute on inverted lines, so a returned quantity of -3
            ' reads as 3.
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.Qte)
                Else
                    Return _IDocLigneValorisation.Qte
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Quantité colisée</summary>
    <System.ComponentModel.DisplayName("Quantité Colisée")> _
    Public ReadOnly Property QteColisee() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.QteColisee)
                Else
                    Return _IDocLigneValorisation.QteColisee
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant total des taxes</summary>
    <System.ComponentModel.DisplayName("Montant total des taxes")> _
    Public ReadOnly Property TotalTaxes() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    ' Rounded to 4 decimals before taking the absolute value. TotalTaxesDev below
                    ' is returned unrounded.
                    Return Math.Abs(Math.Round(_IDocLigneValorisation.TotalTaxes, 4))
                Else
                    Return Math.Round(_IDocLigneValorisation.TotalTaxes, 4)
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant total des taxes en devise</summary>
    <System.ComponentModel.DisplayName("Montant total des taxes en devise")> _
    Public ReadOnly Property TotalTaxesDev() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.TotalTaxesDev)
                Else
                    Return _IDocLigneValorisation.TotalTaxesDev
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant TTC</summary>
    <System.ComponentModel.DisplayName("Montant TTC")> _
    Public ReadOnly Property TTC() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.TTC)
                Else
                    Return _IDocLigneValorisation.TTC
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant TTC brut</summary>
    <System.ComponentModel.DisplayName("Montant TTC brut")> _
    Public ReadOnly Property TTC_Brut() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.TTC_Brut)
                Else
                    Return _IDocLigneValorisation.TTC_Brut
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant TTC hors escompte</summary>
    <System.ComponentModel.DisplayName("Montant TTC hors escompte")> _
    Public ReadOnly Property TTC_HorsEscompte() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.TTC_HorsEscompte)
                Else
                    Return _IDocLigneValorisation.TTC_HorsEscompte
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>Montant TTC en devise</summary>
    <System.ComponentModel.DisplayName("Montant TTC en devise")> _
    Public ReadOnly Property TTCDev() As Double
        Get
            If _IDocLigneValorisation IsNot Nothing Then
                'inversion de signe dans le montant
                If _InverserMontant = True Then
                    Return Math.Abs(_IDocLigneValorisation.TTCDev)
                Else
                    Return _IDocLigneValorisation.TTCDev
                End If
            Else
                Return 0
            End If
        End Get
    End Property

#Region "Champs lignes de facture"

    ''' <summary>
    ''' Available for sale lines only; a purchase line returns 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("CMUP")>
    Public ReadOnly Property DL_CMUP() As Double
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentVenteLigne.DL_CMUP)
                Else
                    Return _IBODocumentVenteLigne.DL_CMUP
                End If
            Else
                Return 0
            End If
        End Get
    End Property

#End Region

#End Region

#Region "Méthodes"


    ''' <summary>
    ''' Scans slots 1 to 3 in order and returns the amount of the first slot whose code matches,
    ''' ignoring case. TA_Code must not be Nothing once any slot is filled, since ToLower is called
    ''' on it. An unknown code returns 0, which cannot be told apart from a zero amount.
    ''' </summary>
    Public Function GetTaxeMontantByCode(ByVal TA_Code As String) As Double
        For i As Integer = 1 To 3
            If _Taxe(i) IsNot Nothing Then
                If _Taxe(i).Code.ToLower = TA_Code.ToLower Then
                    Return _Taxe(i).Montant

                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Same case-insensitive scan of the slots as GetTaxeMontantByCode, returning the slot's
    ''' MontantDev.
    ''' </summary>
    Public Function GetTaxeMontantDevByCode(ByVal TA_Code As String) As Double
        For i As Integer = 1 To 3
            If _Taxe(i) IsNot Nothing Then
                If _Taxe(i).Code.ToLower = TA_Code.ToLower Then
                    Return _Taxe(i).MontantDev

                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Same scan, returning the slot's rate; a missing code gives 0.
    ''' </summary>
    Public Function GetTaxeTauxByCode(ByVal TA_Code As String) As Double
        For i As Integer = 1 To 3
            If _Taxe(i) IsNot Nothing Then
                If _Taxe(i).Code.ToLower = TA_Code.ToLower Then
                    Return _Taxe(i).Taux

                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Same scan, returning the label, or an empty string when no slot matches.
    ''' </summary>
    Public Function GetTaxeLibelleByCode(ByVal TA_Code As String) As String
        For i As Integer = 1 To 3
            If _Taxe(i) IsNot Nothing Then
                If _Taxe(i).Code.ToLower = TA_Code.ToLower Then
                    Return _Taxe(i).Libelle
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Same scan over the slots, returning BaseCalcul.
    ''' </summary>
    Public Function GetTaxeBaseCalculByCode(ByVal TA_Code As String) As Double
        For i As Integer = 1 To 3
            If _Taxe(i) IsNot Nothing Then
                If _Taxe(i).Code.ToLower = TA_Code.ToLower Then
                    Return _Taxe(i).BaseCalcul
                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Same scan over the slots, returning BaseCalculDev.
    ''' </summary>
    Public Function GetTaxeBaseCalculDevByCode(ByVal TA_Code As String) As Double
        For i As Integer = 1 To 3
            If _Taxe(i) IsNot Nothing Then
                If _Taxe(i).Code.ToLower = TA_Code.ToLower Then
                    Return _Taxe(i).BaseCalculDev
                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Sums the valuation taxes whose tax record, read by code through CPTAApplication.FactoryTaxe,
    ''' has the given TA_Type. Codes that are not found are skipped, and without a valuation or
    ''' with CPTAApplication Nothing the sum is 0. Unlike the getters, the result is neither
    ''' rounded nor made absolute. Each tax costs an ExistCode call and a ReadCode call.
    ''' </summary>
    Public Function GetTaxeMontantByType(ByVal TA_Type As Integer) As Double
        Dim MontantTaxes As Double = 0
        If _IDocLigneValorisation Is Nothing Then Return MontantTaxes
        For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
            ' CPTAApplication is tested inside the loop for each tax. When it is Nothing, the loop
            ' still runs but adds nothing.
            If CPTAApplication IsNot Nothing Then
                If CPTAApplication.FactoryTaxe.ExistCode(taxe.Code) Then
                    Dim cTaxe As IBOTaxe3 = CPTAApplication.FactoryTaxe.ReadCode(taxe.Code)
                    ' Example: valuation taxes of 20 and 5.5 where only the first tax record has
                    ' the requested type give 20.
                    If cTaxe.TA_Type = TA_Type Then
                        MontantTaxes += taxe.Montant
                    End If
                End If
            End If
        Next taxe
        Return MontantTaxes
    End Function
    ''' <summary>
    ''' Same type filter as GetTaxeMontantByType, summing MontantDev instead.
    ''' </summary>
    Public Function GetTaxeMontantDevByType(ByVal TA_Type As Integer) As Double
        Dim MontantTaxes As Double = 0
        If _IDocLigneValorisation Is Nothing Then Return MontantTaxes
        For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
            If CPTAApplication IsNot Nothing Then
                If CPTAApplication.FactoryTaxe.ExistCode(taxe.Code) Then
                    Dim cTaxe As IBOTaxe3 = CPTAApplication.FactoryTaxe.ReadCode(taxe.Code)
                    If cTaxe.TA_Type = TA_Type Then
                        MontantTaxes += taxe.MontantDev
                    End If
                End If
            End If
        Next taxe
        Return MontantTaxes
    End Function
    ''' <summary>
    ''' Same type filter, summing BaseCalcul. The result is not rounded, unlike the constructor
    ''' totals.
    ''' </summary>
    Public Function GetTaxeBaseCalculByType(ByVal TA_Type As Integer) As Double
        Dim BaseTaxes As Double = 0
        If _IDocLigneValorisation Is Nothing Then Return BaseTaxes
        For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
            If CPTAApplication IsNot Nothing Then
                If CPTAApplication.FactoryTaxe.ExistCode(taxe.Code) Then
                    Dim cTaxe As IBOTaxe3 = CPTAApplication.FactoryTaxe.ReadCode(taxe.Code)
                    If cTaxe.TA_Type = TA_Type Then
                        BaseTaxes += taxe.BaseCalcul
                    End If
                End If
            End If
        Next taxe
        Return BaseTaxes
    End Function
    ''' <summary>
    ''' Same type filter, summing BaseCalculDev.
    ''' </summary>
    Public Function GetTaxeBaseCalculDevByType(ByVal TA_Type As Integer) As Double
        Dim BaseTaxes As Double = 0
        If _IDocLigneValorisation Is Nothing Then Return BaseTaxes
        For Each taxe As IDocValoTaxe In _IDocLigneValorisation.Taxes
            If CPTAApplication IsNot Nothing Then
                If CPTAApplication.FactoryTaxe.ExistCode(taxe.Code) Then
                    Dim cTaxe As IBOTaxe3 = CPTAApplication.FactoryTaxe.ReadCode(taxe.Code)
                    If cTaxe.TA_Type = TA_Type Then
                        BaseTaxes += taxe.BaseCalculDev
                    End If
                End If
            End If
        Next taxe
        Return BaseTaxes
    End Function
#End Region

    ''' <summary>
    ''' Slot 1 as filled by the sale constructor. It may be Nothing for purchase lines, for a
    ''' missing tax position, or when no valued tax matched the code.
    ''' </summary>
    <System.ComponentModel.DisplayName("Taxe 01")> _
    Public ReadOnly Property Taxe01() As Valotaxe
        Get
            Return _Taxe(1)
        End Get
    End Property
    <System.ComponentModel.DisplayName("Taxe 02")> _
    Public ReadOnly Property Taxe02() As Valotaxe
        Get
            Return _Taxe(2)
        End Get
    End Property
    <System.ComponentModel.DisplayName("Taxe 03")> _
    Public ReadOnly Property Taxe03() As Valotaxe
        Get
            Return _Taxe(3)
        End Get
    End Property

    ''' <summary>
    ''' The line's Remise value rendered with ToString, sale line first. The result is an empty
    ''' string when neither line is held.
    ''' </summary>
    <System.ComponentModel.DisplayName("Remise")> _
    Public ReadOnly Property Remise() As String
        Get
            If _IBODocumentVenteLigne IsNot Nothing Then
                Return _IBODocumentVenteLigne.Remise.ToString
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.Remise.ToString
            Else
                Return ""
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Montant remise")> _
    Public ReadOnly Property MontantRemises() As Double
        Get
            ' Computed from two getters that have already been made absolute. Example: HTBrut -120
            ' and HT -100 on an inverted line become 120 and 100, giving 20. The Decimal result is
            ' widened back to Double on return.
            If _InverserMontant = True Then
                Return CDec(Math.Abs(HTBrut - HT))
            Else
                Return CDec(HTBrut - HT)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Remise en %")> _
    Public ReadOnly Property RemiseEnPourcentage() As Double
        Get
            If _InverserMontant = True Then
                ' Discount as a percent of the gross amount, rounded to 4 decimals. Example: 20 *
                ' 100 / 120 gives 16.6667. A gross amount of 0 yields NaN or an infinite value
                ' rather than an error.
                Return Math.Abs(Math.Round(MontantRemises * 100 / HTBrut, 4))
            Else
                Return Math.Round(MontantRemises * 100 / HTBrut, 4)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Prix unitaire HT")> _
    Public ReadOnly Property DL_PrixUnitaire() As Double
        Get
            ' Same value and rules as PU_Brut.
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentVenteLigne.DL_PrixUnitaire)
                Else
                    Return _IBODocumentVenteLigne.DL_PrixUnitaire
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PrixUnitaire
            Else
                Return 0
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Prix unitaire HT BC")> _
    Public ReadOnly Property DL_PUBC() As Double
        Get
            ' Like DL_PrixUnitaire: absolute on inverted sale lines, raw on purchase lines, 0
            ' without a line.
            If _IBODocumentVenteLigne IsNot Nothing Then
                If _InverserMontant = True Then
                    Return Math.Abs(_IBODocumentVenteLigne.DL_PUBC)
                Else
                    Return _IBODocumentVenteLigne.DL_PUBC
                End If
            ElseIf _IBODocumentAchatLigne IsNot Nothing Then
                Return _IBODocumentAchatLigne.DL_PUBC
            Else
                Return 0
            End If
        End Get
    End Property

End Class
End Namespace
