Imports System.ComponentModel

Namespace OMObjects
  ''' <summary>
  ''' Wraps the valorisation of one sales or purchase document. Base-of-tax totals, tax slots and
  ''' the payment total are computed once in the constructor, while the other totals are read live
  ''' from the valorisation on each get.
  ''' </summary>
  Public Class DocValorisation

    ''' <summary>
    ''' Every getter returns 0 when this is Nothing, except TotalReglements, SoldeDu and the tax
    ''' lookups.
    ''' </summary>
    Private _IDocValorisation As Objets100cLib.IDocValorisation

    ''' <summary>
    ''' Slots 1 to 10 mirror the 1-based Taxes collection and slot 0 is never used. A document with
    ''' more than ten taxes keeps only the first ten here, although the base totals above include
    ''' all of them.
    ''' </summary>
    Private _Taxe(10) As Valotaxe
    Private _TotalTaxesBaseCalcul As Double = 0
    Private _TotalTaxesBaseCalculDev As Double = 0
    Private _TotalTaxesBaseMontant As Double = 0
    Private _TotalTaxesBaseMontantDev As Double = 0
    Private _TotalReglements As Double = 0
    Private _InverserMontant As Boolean = False

    ''' <summary>
    ''' Création d'un nouvel objet document de vente
    ''' </summary>
    ''' <param name="IBODocumentVente">Référence un objet Objets 100 c</param>
    ''' <remarks>Créé le 31/08/2010</remarks>
    Public Sub New(IBODocumentVente As Objets100cLib.IBODocumentVente3)
      ' Sales constructor. The inversion flag is decided first because it is passed to each
      ' Valotaxe built below.
      _IDocValorisation = IBODocumentVente.Valorisation
      ' Inversion applies only to sales invoices, including accounting invoices, whose provenance
      ' is a credit note or a return. All other sales documents keep their stored sign.
      If IBODocumentVente.DO_Type = Objets100cLib.DocumentType.DocumentTypeVenteFacture _
        Or IBODocumentVente.DO_Type = Objets100cLib.DocumentType.DocumentTypeVenteFactureCpta Then
        If IBODocumentVente.DO_Provenance = Objets100cLib.DocumentProvenanceType.DocProvenanceAvoir _
          Or IBODocumentVente.DO_Provenance = Objets100cLib.DocumentProvenanceType.DocProvenanceRetour Then
          ' With this flag set, every amount getter returns Math.Abs of the value, so credit notes
          ' and returns show positive amounts. A positive stored value stays positive and is not
          ' negated.
          _InverserMontant = True
        End If
      End If

      'ADD 15/01/2024(#6336) : calcul du total de Base de calcul de TVA
      _TotalTaxesBaseCalcul = 0
      _TotalTaxesBaseCalculDev = 0
      _TotalTaxesBaseMontant = 0
      _TotalTaxesBaseMontantDev = 0

      '-----Valorisation 
      If Not _IDocValorisation Is Nothing Then
        Dim tax As Objets100cLib.IBOTaxe3 = Nothing
        Dim IncludeInTotals As Boolean
        For Each Taxe As Objets100cLib.IDocValoTaxe In _IDocValorisation.Taxes
          'MODIF 17/12/2025 : correction sur le calcul
          IncludeInTotals = True
          If Not CPTAApplication Is Nothing AndAlso CPTAApplication.FactoryTaxe.ExistCode(Taxe.Code) Then
            tax = CPTAApplication.FactoryTaxe.ReadCode(Taxe.Code)
            ' Only a tax whose type read from the accounting application is neither
            ' TaxeTypeTVADebit nor TaxeTypeTVAEncaiss is dropped from the four base totals. It
            ' still gets its slot in _Taxe and is still found by the lookups by code.
            If Not tax Is Nothing AndAlso tax.TA_Type <> Objets100cLib.TaxeType.TaxeTypeTVADebit And Not tax.TA_Type = Objets100cLib.TaxeType.TaxeTypeTVAEncaiss Then
              IncludeInTotals = False
            End If
          End If
          If IncludeInTotals Then
            _TotalTaxesBaseCalcul += Taxe.BaseCalcul
            _TotalTaxesBaseCalculDev += Taxe.BaseCalculDev
            _TotalTaxesBaseMontant += Taxe.Montant
            _TotalTaxesBaseMontantDev += Taxe.MontantDev
          End If
        Next
        ' Taxes(i) is read with a 1-based index. Slots past Taxes.Count are set to Nothing, so
        ' Taxe01..Taxe10 return Nothing for missing taxes. When the valorisation itself is
        ' Nothing, every slot keeps its default Nothing.
        For i As Integer = 1 To 10
          If _IDocValorisation.Taxes.Count >= i Then
            ' The inversion flag is handed to each tax slot, so per-tax amounts follow the same
            ' sign rule as the document totals.
            _Taxe(i) = New Valotaxe(_IDocValorisation.Taxes(i), _InverserMontant)
          Else
            _Taxe(i) = Nothing
          End If
        Next
      End If

      ' Rounding is applied once to each sum, not to each term, to drop accumulated floating-point
      ' residue. For example, 0.1 + 0.2 gives 0.30000000000000004, which rounds to 0.3. Math.Round
      ' with no mode rounds a midpoint to the even digit.
      _TotalTaxesBaseCalcul = Math.Round(_TotalTaxesBaseCalcul, 4)
      _TotalTaxesBaseCalculDev = Math.Round(_TotalTaxesBaseCalculDev, 4)
      _TotalTaxesBaseMontant = Math.Round(_TotalTaxesBaseMontant, 4)
      _TotalTaxesBaseMontantDev = Math.Round(_TotalTaxesBaseMontantDev, 4)

      'ADD 08/06/2023 : calcul du total règlements
      If Not FenvaRio.Sage.ObjetsMetiers.ModuleMain.SageSQL Is Nothing Then
        ' The sum covers only F_ReglEch rows with RG_TypeReg = 0 for this piece number and type.
        ' Doubling single quotes keeps the piece number inside the SQL literal, so A'1 becomes
        ' 'A''1'. DO_Type is written as the index returned by DocumentTypeOMToIndex, not as the
        ' enum value.
        Dim sql As String = String.Format("SELECT SUM(RC_Montant) FROM {0}F_ReglEch WHERE RG_TypeReg = 0 AND DO_Piece = '{1}' and DO_Type = {2}", FenvaRio.Sage.ObjetsMetiers.ModuleMain.SageSQL.GetSchema(), Replace(IBODocumentVente.DO_Piece, "'", "''"), Helpers.Documents.DocumentTypeOMToIndex(IBODocumentVente.DO_Type))
        _TotalReglements = FenvaRio.Sage.ObjetsMetiers.ModuleMain.SageSQL.GetValueAsDouble(sql, 0, False)
      End If
    End Sub

    ''' <summary>
    ''' Purchase constructor. It fills the same fields as the sales constructor, but without
    ''' tax-type filtering or inversion.
    ''' </summary>
    Public Sub New(IBODocumentAchat As Objets100cLib.IBODocumentAchat3)
      ' Unlike the sales constructor, this one never sets _InverserMontant. Purchase amounts are
      ' therefore always returned with their stored sign, and every tax goes into the base totals
      ' with no type filter.
      _IDocValorisation = IBODocumentAchat.Valorisation
      _TotalTaxesBaseCalcul = 0
      _TotalTaxesBaseCalculDev = 0
      _TotalTaxesBaseMontant = 0
      _TotalTaxesBaseMontantDev = 0

      '-----Valorisation 
      If Not _IDocValorisation Is Nothing Then
        For Each Taxe As Objets100cLib.IDocValoTaxe In _IDocValorisation.Taxes
          _TotalTaxesBaseCalcul += Taxe.BaseCalcul
          _TotalTaxesBaseCalculDev += Taxe.BaseCalculDev
          _TotalTaxesBaseMontant += Taxe.Montant
          _TotalTaxesBaseMontantDev += Taxe.MontantDev
        Next
        For i As Integer = 1 To 10
          If _IDocValorisation.Taxes.Count >= i Then
            _Taxe(i) = New Valotaxe(_IDocValorisation.Taxes(i), _InverserMontant)
          Else
            _Taxe(i) = Nothing
          End If
        Next
      End If

      _TotalTaxesBaseCalcul = Math.Round(_TotalTaxesBaseCalcul, 4)
      _TotalTaxesBaseCalculDev = Math.Round(_TotalTaxesBaseCalculDev, 4)
      _TotalTaxesBaseMontant = Math.Round(_TotalTaxesBaseMontant, 4)
      _TotalTaxesBaseMontantDev = Math.Round(_TotalTaxesBaseMontantDev, 4)

      'ADD 08/06/2023 : calcul du total règlements
      If Not FenvaRio.Sage.ObjetsMetiers.ModuleMain.SageSQL Is Nothing Then
        Dim sql As String = String.Format("SELECT SUM(RC_Montant) FROM {0}F_ReglEch WHERE RG_TypeReg = 0 AND DO_Piece = '{1}' and DO_Type = {2}", FenvaRio.Sage.ObjetsMetiers.ModuleMain.SageSQL.GetSchema(), Replace(IBODocumentAchat.DO_Piece, "'", "''"), Helpers.Documents.DocumentTypeOMToIndex(IBODocumentAchat.DO_Type))
        _TotalReglements = FenvaRio.Sage.ObjetsMetiers.ModuleMain.SageSQL.GetValueAsDouble(sql, 0, False)
      End If
    End Sub

    ''' <summary>
    ''' Montant NetAPayer
    ''' </summary>
    ''' <returns>Montant NetAPayer</returns>
    '''<remarks>Créé le 16/10/2008</remarks>
    <DisplayName("Net à payer")> Public ReadOnly Property NetAPayer() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          ' Converting through Decimal keeps at most 15 significant digits, so a value such as
          ' 12.340000000000002 comes back as 12.34. A value outside Decimal range, or NaN, makes
          ' CDec throw OverflowException.
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.NetAPayer))))
        Else
          Return (CDbl(CDec(_IDocValorisation.NetAPayer)))
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant NetAPayer en devise
    ''' </summary>
    ''' <returns>Montant NetAPayer</returns>
    '''<remarks>Créé le 16/10/2008</remarks>
    <DisplayName("Net à payer en devise")> Public ReadOnly Property NetAPayerDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.NetAPayerDev))))
        Else
          Return (CDbl(CDec(_IDocValorisation.NetAPayerDev)))
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalAcomptes
    ''' </summary>
    ''' <returns>Montant TotalAcomptes</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total des acomptes")> Public ReadOnly Property TotalAcomptes() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalAcomptes))
        Else
          Return (_IDocValorisation.TotalAcomptes)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalAcomptesDev
    ''' </summary>
    ''' <returns>Montant TotalAcomptesDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total des acomptes en devise")> Public ReadOnly Property TotalAcomptesDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalAcomptesDev))
        Else
          Return (_IDocValorisation.TotalAcomptesDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalBonsAchat
    ''' </summary>
    ''' <returns>Montant TotalBonsAchat</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total des bons d'achat")> Public ReadOnly Property TotalBonsAchat() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalBonsAchat))
        Else
          Return (_IDocValorisation.TotalBonsAchat)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalBonsAchatDev
    ''' </summary>
    ''' <returns>Montant TotalBonsAchatDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total des bons d'achat en devise")> Public ReadOnly Property TotalBonsAchatDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalBonsAchatDev))
        Else
          Return (_IDocValorisation.TotalBonsAchatDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalEcheance
    ''' </summary>
    ''' <returns>Montant TotalEcheance</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total des échéances")> Public ReadOnly Property TotalEcheance() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalEcheance))
        Else
          Return (_IDocValorisation.TotalEcheance)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalEcheanceDev
    ''' </summary>
    ''' <returns>Montant TotalEcheanceDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total des échéances en devise")> Public ReadOnly Property TotalEcheanceDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalEcheanceDev))
        Else
          Return (_IDocValorisation.TotalEcheanceDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalHT
    ''' </summary>
    ''' <returns>Montant TotalHT</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total HT")> Public ReadOnly Property TotalHT() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalHT))
        Else
          Return (_IDocValorisation.TotalHT)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalHTBrut
    ''' </summary>
    ''' <returns>Montant TotalHTBrut</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total HT Brut")> Public ReadOnly Property TotalHTBrut() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalHTBrut))
        Else
          Return (_IDocValorisation.TotalHTBrut)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalHTDev
    ''' </summary>
    ''' <returns>Montant TotalHTDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total HT en devise")> Public ReadOnly Property TotalHTDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalHTDev))
        Else
          Return (_IDocValorisation.TotalHTDev)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalHTNet
    ''' </summary>
    ''' <returns>Montant TotalHTNet</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total HT Net")> Public ReadOnly Property TotalHTNet() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalHTNet))
        Else
          Return (_IDocValorisation.TotalHTNet)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalHTNetDev
    ''' </summary>
    ''' <returns>Montant TotalHTNetDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total HT Net en devise")> Public ReadOnly Property TotalHTNetDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalHTNetDev))
        Else
          Return (_IDocValorisation.TotalHTNetDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalMarge
    ''' </summary>
    ''' <returns>Montant TotalMarge</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total marge")> Public ReadOnly Property TotalMarge() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.TotalMarge))))
        Else
          Return (CDbl(CDec(_IDocValorisation.TotalMarge)))
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalPoidsBrut
    ''' </summary>
    ''' <returns>Montant TotalPoidsBrut</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total poids brut (Gramme)")> Public ReadOnly Property TotalPoidsBrut() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.TotalPoidsBrut))))
        Else
          Return (CDbl(CDec(_IDocValorisation.TotalPoidsBrut)))
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalPoidsNet
    ''' </summary>
    ''' <returns>Montant TotalPoidsNet</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total poids net (Gramme)")> Public ReadOnly Property TotalPoidsNet() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.TotalPoidsNet))))
        Else
          Return (CDbl(CDec(_IDocValorisation.TotalPoidsNet)))
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalPoidsBrutEnKg
    ''' </summary>
    ''' <returns>Montant TotalPoidsBrutEnKg</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total poids brut (Kg)")> Public ReadOnly Property TotalPoidsBrutEnKg() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          ' Grams are divided by 1000 in Double before the Decimal round trip, so 2500 g gives 2.5
          ' kg.
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.TotalPoidsBrut / 1000))))
        Else
          Return (CDbl(CDec(_IDocValorisation.TotalPoidsBrut / 1000)))
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalPoidsNetEnKg
    ''' </summary>
    ''' <returns>Montant TotalPoidsNetEnKg</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total poids net (Kg)")> Public ReadOnly Property TotalPoidsNetEnKg() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (CDbl(Math.Abs(CDec(_IDocValorisation.TotalPoidsNet / 1000))))
        Else
          Return (CDbl(CDec(_IDocValorisation.TotalPoidsNet / 1000)))
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalPrixRevient
    ''' </summary>
    ''' <returns>Montant TotalPrixRevient</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total prix de revient")> Public ReadOnly Property TotalPrixRevient() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalPrixRevient))
        Else
          Return (_IDocValorisation.TotalPrixRevient)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalQte
    ''' </summary>
    ''' <returns>Montant TotalQte</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total quantités")> Public ReadOnly Property TotalQte() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalQte))
        Else
          Return (_IDocValorisation.TotalQte)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalQteColisee
    ''' </summary>
    ''' <returns>Montant TotalQteColisee</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total quantités colisées")> Public ReadOnly Property TotalQteColisee() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalQteColisee))
        Else
          Return (_IDocValorisation.TotalQteColisee)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalTaxes
    ''' </summary>
    ''' <returns>Montant TotalTaxes</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total taxes")> Public ReadOnly Property TotalTaxes() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          ' Rounding happens before Abs, and the order does not change the magnitude of the
          ' result.
          Return (Math.Abs(Math.Round(_IDocValorisation.TotalTaxes, 4)))
        Else
          Return (Math.Round(_IDocValorisation.TotalTaxes, 4))
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalTaxesDev
    ''' </summary>
    ''' <returns>Montant TotalTaxesDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total taxes en devise")> Public ReadOnly Property TotalTaxesDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalTaxesDev))
        Else
          Return (_IDocValorisation.TotalTaxesDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant TotalTTC
    ''' </summary>
    ''' <returns>Montant TotalTTC</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total TTC")> Public ReadOnly Property TotalTTC() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalTTC))
        Else
          Return (_IDocValorisation.TotalTTC)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalTTC_Brut
    ''' </summary>
    ''' <returns>Montant TotalTTC_Brut</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total TTC brut")> Public ReadOnly Property TotalTTC_Brut() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalTTC_Brut))
        Else
          Return (_IDocValorisation.TotalTTC_Brut)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalTTC_HorsEscompte
    ''' </summary>
    ''' <returns>Montant TotalTTC_HorsEscompte</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total TTC Hors escompte")> Public ReadOnly Property TotalTTC_HorsEscompte() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(Math.Round(_IDocValorisation.TotalTTC_HorsEscompte, 4)))
        Else
          Return (Math.Round(_IDocValorisation.TotalTTC_HorsEscompte, 4))
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant TotalTTCDev
    ''' </summary>
    ''' <returns>Montant TotalTTCDev</returns>
    '''<remarks>Créé le 26/08/2008</remarks>
    <DisplayName("Total TTC en devise")> Public ReadOnly Property TotalTTCDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_IDocValorisation.TotalTTCDev))
        Else
          Return (_IDocValorisation.TotalTTCDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Total base de calcul des taxes # du "Net HT" sur lequel sont appliquées les taxes
    ''' </summary>
    ''' <returns>Total base de calcul des taxes</returns>
    '''<remarks>Créé le 13/11/2023</remarks>
    <DisplayName("Total base calcul des taxes")> Public ReadOnly Property TotalTaxesBaseCalcul() As Double
      Get
        ' The stored totals are already 0 without a valorisation, but this check keeps the rule
        ' that a document without a valorisation reports 0.
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_TotalTaxesBaseCalcul))
        Else
          Return (_TotalTaxesBaseCalcul)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Total base de calcul des taxes en devise # du "Net HT" sur lequel sont appliquées les taxes
    ''' </summary>
    ''' <returns>Total base de calcul des taxes en devise</returns>
    '''<remarks>Créé le 13/11/2023</remarks>
    <DisplayName("Total base calcul des taxes en devise")> Public ReadOnly Property TotalTaxesBaseCalculDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_TotalTaxesBaseCalculDev))
        Else
          Return (_TotalTaxesBaseCalculDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Total montant des taxes # du "Total taxes"
    ''' </summary>
    ''' <returns>Total montant des taxes</returns>
    '''<remarks>Créé le 13/11/2023</remarks>
    <DisplayName("Total montant des taxes")> Public ReadOnly Property TotalTaxesBaseMontant() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_TotalTaxesBaseMontant))
        Else
          Return (_TotalTaxesBaseMontant)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Total montant des taxes en devise # du "Total taxes en devise"
    ''' </summary>
    ''' <returns>Total montant des taxes en devise</returns>
    '''<remarks>Créé le 13/11/2023</remarks>
    <DisplayName("Total montant des taxes en devise")> Public ReadOnly Property TotalTaxesBaseMontantDev() As Double
      Get
        If _IDocValorisation Is Nothing Then Return (0)
        If _InverserMontant Then
          Return (Math.Abs(_TotalTaxesBaseMontantDev))
        Else
          Return (_TotalTaxesBaseMontantDev)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Montant du total des règlements
    ''' </summary>
    ''' <returns>Montant du total des règlements</returns>
    '''<remarks>Créé le 08/06/2023</remarks>
    <DisplayName("Total règlements")> Public ReadOnly Property TotalReglements() As Double
      Get
        ' This getter does not check _IDocValorisation, because the value comes from the SQL sum
        ' taken in the constructor and exists even without a valorisation.
        If _InverserMontant Then
          Return (Math.Abs(_TotalReglements))
        Else
          Return (_TotalReglements)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Solde dû du document
    ''' </summary>
    ''' <returns>Solde dû du document</returns>
    '''<remarks>Créé le 08/06/2023</remarks>
    <DisplayName("Solde du")> Public ReadOnly Property SoldeDu() As Double
      Get
        ' The subtraction runs in Decimal, so it leaves no binary residue where Double could.
        ' Example: TTC 120, deposits 20, payments 30 gives 70. When inverted, the operands are
        ' already absolute and the result goes through Abs again. An overpayment such as 120 - 20
        ' - 130 = -30 then also shows as 30.
        Dim solde As Double = CDbl(CDec(TotalTTC) - CDec(TotalAcomptes) - CDec(TotalReglements))
        If _InverserMontant Then
          Return (Math.Abs(solde))
        Else
          Return (solde)
        End If
      End Get
    End Property
    ''' <summary>
    ''' Montant des remises de la ligne
    ''' </summary>
    ''' <returns>Montant des remises de la ligne</returns>
    '''<remarks>Créé le 12/03/2024</remarks>
    <DisplayName("Total remises")>
    <Description("Le total des remises de la commande")>
    Public ReadOnly Property TotalRemises() As Double
      Get
        If Not _IDocValorisation Is Nothing Then
          ' A zero gross total returns 0 instead of a discount. Example: gross 200 and net 170
          ' give 30. When inverted, both operands are already absolute before Abs is applied to
          ' their difference.
          If TotalHTBrut <> 0 Then
            If _InverserMontant Then
              Return (CDbl(CDec(Math.Abs(TotalHTBrut - TotalHT))))
            Else
              Return (CDbl(CDec(TotalHTBrut - TotalHT)))
            End If
          End If
        End If
        Return 0
      End Get
    End Property

    ''' <summary>
    ''' Montant des remises en pourcentage de la ligne
    ''' </summary>
    ''' <returns>Montant des remises en pourcentage de la ligne</returns>
    '''<remarks>Créé le 12/03/2024</remarks>
    <DisplayName("Total remises en %")>
    Public ReadOnly Property TotalRemisesPourcentage() As Double
      Get
        If Not _IDocValorisation Is Nothing Then
          If TotalHTBrut <> 0 Then
            ' Example: discounts 30 on gross 200 give 15. The zero check keeps the Double division
            ' from returning Infinity or NaN.
            Return (Math.Round((TotalRemises * 100) / TotalHTBrut, 4))
          End If
        End If
        Return 0
      End Get
    End Property

    ''' <summary>
    ''' Montant de la taxe par le code
    ''' </summary>
    ''' <returns>Montant de la taxe par le code</returns>
    Public Function GetTaxeMontantByCode(ByVal TA_Code As String) As Double
      ' Matching ignores case, returns the first of slots 1 to 10 with that code, and returns 0
      ' when none matches. A TA_Code of Nothing makes ToLower throw NullReferenceException.
      For i As Integer = 1 To 10
        If Not _Taxe(i) Is Nothing AndAlso _Taxe(i).Code.ToLower = TA_Code.ToLower Then
          Return _Taxe(i).Montant
        End If
      Next
      Return 0
    End Function

    ''' <summary>
    ''' Montant de la taxe par le code en devise
    ''' </summary>
    ''' <returns>Montant de la taxe en devise par le code</returns>
    Public Function GetTaxeMontantDevByCode(ByVal TA_Code As String) As Double
      For i As Integer = 1 To 10
        If Not _Taxe(i) Is Nothing AndAlso _Taxe(i).Code.ToLower = TA_Code.ToLower Then
          Return _Taxe(i).MontantDev
        End If
      Next
      Return 0
    End Function

    ''' <summary>
    ''' Taux de la taxe par le code
    ''' </summary>
    ''' <returns>Taux de la taxe par le code</returns>
    Public Function GetTaxeTauxByCode(ByVal TA_Code As String) As Double
      For i As Integer = 1 To 10
        If Not _Taxe(i) Is Nothing AndAlso _Taxe(i).Code.ToLower = TA_Code.ToLower Then
          Return _Taxe(i).Taux
        End If
      Next
      Return 0
    End Function

    ''' <summary>
    ''' Le libellé de la taxe par le code
    ''' </summary>
    ''' <returns>Le libellé de la taxe par le code</returns>
    Public Function GetTaxeLibelleByCode(ByVal TA_Code As String) As String
      For i As Integer = 1 To 10
        If Not _Taxe(i) Is Nothing AndAlso _Taxe(i).Code.ToLower = TA_Code.ToLower Then
          Return _Taxe(i).Libelle
        End If
      Next
      ' An empty string, not Nothing, means no tax with that code is in slots 1 to 10.
      Return ""
    End Function

    ''' <summary>
    ''' Base de calcul de la taxe par le code
    ''' </summary>
    ''' <returns>Base de calcul de la taxe par le code</returns>
    '''<remarks>Créé le 25/03/2024</remarks>
    Public Function GetTaxeBaseCalculByCode(ByVal TA_Code As String) As Double
      For i As Integer = 1 To 10
        If Not _Taxe(i) Is Nothing AndAlso _Taxe(i).Code.ToLower = TA_Code.ToLower Then
          Return _Taxe(i).BaseCalcul
        End If
      Next
      Return 0
    End Function

    ''' <summary>
    ''' Base de calcul de la taxe par le code en devise
    ''' </summary>
    ''' <returns>Base de calcul de la taxe par le code en devise</returns>
    '''<remarks>Créé le 25/03/2024</remarks>
    Public Function GetTaxeBaseCalculDevByCode(ByVal TA_Code As String) As Double
      For i As Integer = 1 To 10
        If Not _Taxe(i) Is Nothing AndAlso _Taxe(i).Code.ToLower = TA_Code.ToLower Then
          Return _Taxe(i).BaseCalculDev
        End If
      Next
      Return 0
    End Function

    ''' <summary>
    ''' Montant de la taxe par son type
    ''' </summary>
    ''' <returns>Montant de la taxe par son type</returns>
    '''<remarks>Créé le 04/01/2024</remarks>
    Public Function GetTaxeMontantByType(ByVal TA_Type As Integer) As Double
      ' Unlike the lookups by code, this one walks every tax, not just the first ten. Matched
      ' amounts are summed with their stored sign, unrounded and without inversion. It returns 0
      ' when there is no accounting application or no code matches.
      Dim montant As Double = 0
      For Each Taxe As Objets100cLib.IDocValoTaxe In _IDocValorisation.Taxes
        ' The tax is read from the accounting application for each element of Taxes, after
        ' ExistCode has confirmed the code.
        If Not CPTAApplication Is Nothing AndAlso CPTAApplication.FactoryTaxe.ExistCode(Taxe.Code) AndAlso CPTAApplication.FactoryTaxe.ReadCode(Taxe.Code).TA_Type = TA_Type Then
          montant += Taxe.Montant
        End If
      Next
      Return montant
    End Function

    ''' <summary>
    ''' Montant de la taxe par son type en devise
    ''' </summary>
    ''' <returns>Montant de la taxe par son type en devise</returns>
    '''<remarks>Créé le 04/01/2024</remarks>
    Public Function GetTaxeMontantDevByType(ByVal TA_Type As Integer) As Double
      Dim montant As Double = 0
      For Each Taxe As Objets100cLib.IDocValoTaxe In _IDocValorisation.Taxes
        If Not CPTAApplication Is Nothing AndAlso CPTAApplication.FactoryTaxe.ExistCode(Taxe.Code) AndAlso CPTAApplication.FactoryTaxe.ReadCode(Taxe.Code).TA_Type = TA_Type Then
          montant += Taxe.MontantDev
        End If
      Next
      Return montant
    End Function

    ''' <summary>
    ''' Base de calcul de la taxe par son type
    ''' </summary>
    ''' <returns>Base de calcul de la taxe par son type</returns>
    '''<remarks>Créé le 25/03/2024</remarks>
    Public Function GetTaxeBaseCalculByType(ByVal TA_Type As Integer) As Double
      Dim montant As Double = 0
      For Each Taxe As Objets100cLib.IDocValoTaxe In _IDocValorisation.Taxes
        If Not CPTAApplication Is Nothing AndAlso CPTAApplication.FactoryTaxe.ExistCode(Taxe.Code) AndAlso CPTAApplication.FactoryTaxe.ReadCode(Taxe.Code).TA_Type = TA_Type Then
          montant += Taxe.BaseCalcul
        End If
      Next
      Return montant
    End Function

    ''' <summary>
    ''' Base de calcul de la taxe par son type en devise
    ''' </summary>
    ''' <returns>Base de calcul de la taxe par son type en devise</returns>
    '''<remarks>Créé le 25/03/2024</remarks>
    Public Function GetTaxeBaseCalculDevByType(ByVal TA_Type As Integer) As Double
      Dim montant As Double = 0
      For Each Taxe As Objets100cLib.IDocValoTaxe In _IDocValorisation.Taxes
        If Not CPTAApplication Is Nothing AndAlso CPTAApplication.FactoryTaxe.ExistCode(Taxe.Code) AndAlso CPTAApplication.FactoryTaxe.ReadCode(Taxe.Code).TA_Type = TA_Type Then
          montant += Taxe.BaseCalculDev
        End If
      Next
      Return montant
    End Function

    ''' <summary>
    '''  Propriétés de la taxe 01 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 01 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 01")>
    Public ReadOnly Property Taxe01() As Valotaxe
      Get
        ' Returns Nothing when the document has no first tax. ExpandableObjectConverter lets a
        ' property grid open the Valotaxe fields in place.
        Return _Taxe(1)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 02 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 02 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 02")>
    Public ReadOnly Property Taxe02() As Valotaxe
      Get
        Return _Taxe(2)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 03 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 03 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 03")>
    Public ReadOnly Property Taxe03() As Valotaxe
      Get
        Return _Taxe(3)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 04 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 04 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 04")>
    Public ReadOnly Property Taxe04() As Valotaxe
      Get
        Return _Taxe(4)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 05 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 05 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 05")>
    Public ReadOnly Property Taxe05() As Valotaxe
      Get
        Return _Taxe(5)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 06 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 06 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 06")>
    Public ReadOnly Property Taxe06() As Valotaxe
      Get
        Return _Taxe(6)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 07 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 07 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 07")>
    Public ReadOnly Property Taxe07() As Valotaxe
      Get
        Return _Taxe(7)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 08 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 08 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 08")>
    Public ReadOnly Property Taxe08() As Valotaxe
      Get
        Return _Taxe(8)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 09 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 09 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 09")>
    Public ReadOnly Property Taxe09() As Valotaxe
      Get
        Return _Taxe(9)
      End Get
    End Property
    ''' <summary>
    '''  Propriétés de la taxe 10 du document valorisé
    ''' </summary>
    ''' <returns>Propriétés de la taxe 10 du document valorisé</returns>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <DisplayName("Taxe 10")>
    Public ReadOnly Property Taxe10() As Valotaxe
      Get
        Return _Taxe(10)
      End Get
    End Property

  End Class

End Namespace
