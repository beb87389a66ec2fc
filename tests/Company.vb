Imports Objets100cLib
Imports Sage100c

''' <summary>
''' A small company in the stand-in Sage application: a customer with a contact and a bank, two
''' articles of one family with stock in a depot, and a sales invoice of three lines followed by
''' two empty ones. Its file lies in a folder of its own.
''' </summary>
Public Class Company
    Implements IDisposable

    ''' <summary>
    ''' Each Company gets a new folder under the temp path, named by a GUID without hyphens, so two
    ''' companies never share files; Dispose deletes it along with everything in it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))
    Public ReadOnly Cial As New CialApplication
    ''' <summary>
    ''' The accounting application is reached through the commercial one and cast to its concrete
    ''' class so that its Name and factories can be set directly.
    ''' </summary>
    Public ReadOnly Cpta As CptaApplication = CType(Cial.CptaApplication, CptaApplication)
    Public ReadOnly Depot As New BODepot3 With {.DE_Intitule = "Dépôt principal", .Stream = Cial}
    Public ReadOnly Famille As New BOFamille3 With {.FA_CodeFamille = "BIJOUX", .FA_Intitule = "Bijoux", .Stream = Cial}
    Public ReadOnly Unite As New BPUnite With {.Intitule = "Pièce"}
    ''' <summary>
    ''' Field initializers run in declaration order before the constructor body, so Famille, Unite
    ''' and Depot already exist when NewArticle reads them; declaring these two fields above those
    ''' three would give the articles Nothing.
    ''' </summary>
    Public ReadOnly Article1 As BOArticle3 = NewArticle("BAGUE", "Bague or", 100)
    Public ReadOnly Article2 As BOArticle3 = NewArticle("COLLIER", "Collier argent", 50)
    Public ReadOnly TVA As New BOTaxe3 With {.TA_Code = "C20", .TA_Intitule = "TVA 20%", .TA_Taux = 20, .TA_Type = TaxeType.TaxeTypeTVADebit}
    Public ReadOnly Eco As New BOTaxe3 With {.TA_Code = "ECO", .TA_Intitule = "Eco-participation", .TA_Taux = 1, .TA_Type = TaxeType.TaxeTypeTPHT}
    Public ReadOnly Collaborateur As New BOCollaborateur With {.Nom = "Martin", .Prenom = "Paul", .Vendeur = True}
    Public ReadOnly Client As New BOClient3 With {.CT_Num = "C001", .CT_Intitule = "Bijouterie Durand", .Solde = 1234.5}
    Public ReadOnly Contact As New BOTiersContact3 With {.Nom = "Durand", .Prenom = "Anne", .Fonction = "Gérante", .Civilite = ContactCivilite.ContactCiviliteMadame}
    Public ReadOnly Facture As BODocumentVente3

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' WiseUpScribeDatabase derives its file from this name, so an attribute file for this
        ' company must be BIJOU.wus inside Folder.
        Cial.Name = Path.Combine(Folder, "BIJOU.gcm")
        Cpta.Name = Path.Combine(Folder, "BIJOU.mae")
        Cial.IsOpen = True
        Cial.DepotPrincipal = Depot
        CType(Cial.FactoryDepot, BODepotFactory3).Add(Depot)
        ' The fiscal period set here contains the document, deposit and due dates that NewInvoice
        ' uses.
        CType(Cial.FactoryDossierParam, BITypeObjectFactory).Add(New BPDossierParamCial With {.DebutExercice = #1/1/2024#, .FinExercice = #12/31/2024#})
        CType(Cpta.FactoryDossier, BITypeObjectFactory).Add(New BPDossier2 With {.D_RaisonSoc = "Bijou SA"})
        CType(Cpta.FactoryTaxe, BITypeObjectFactory).Add(TVA)
        CType(Cpta.FactoryTaxe, BITypeObjectFactory).Add(Eco)
        CType(Cpta.FactoryCollaborateur, BITypeObjectFactory).Add(Collaborateur)
        CType(Cpta.FactoryClient, BITypeObjectFactory).Add(Client)
        ' The family's unit is assigned here and not in its initializer, because Unite is declared
        ' after Famille and would still be Nothing there.
        Famille.Unite = Unite
        Client.Adresse.Ville = "Genève"
        Client.Representant = Collaborateur
        CType(Client.FactoryTiersContact, BITypeObjectFactory).Add(Contact)
        CType(Client.FactoryTiersBanque, BITypeObjectFactory).Add(New BOTiersBanque3 With {.BT_Intitule = "Banque cantonale", .BT_IBAN = "CH9300762011623852957"})
        ' The invoice is built last because NewInvoice reads Client, both articles, TVA and Depot,
        ' which must already be set up; Sign 1 keeps every amount positive.
        Facture = NewInvoice("FA0001", DocumentType.DocumentTypeVenteFacture, 1)
    End Sub

    ''' <summary>
    ''' Each article gets one stock record in Depot, 12 real and 2 reserved, which is also set as
    ''' its main depot record.
    ''' </summary>
    Private Function NewArticle(Reference As String, Designation As String, Prix As Double) As BOArticle3
        Dim Article As New BOArticle3 With {.AR_Ref = Reference, .AR_Design = Designation, .AR_PrixVen = Prix, .Famille = Famille, .Unite = Unite, .Stream = Cial, .AR_SuiviStock = SuiviStockType.SuiviStockTypeCmup}
        Dim Stock As New BOArticleDepot3 With {.Article = Article, .Depot = Depot, .StockReel = 12, .StockReserve = 2}
        CType(Article.FactoryArticleDepot, BITypeObjectFactory).Add(Stock)
        Article.ArticleDepotPrincipal = Stock
        Return Article
    End Function

    ''' <summary>
    ''' A sales document with lines of 1 BAGUE and 2 COLLIER and a text line, then two empty lines.
    ''' Its valuation: 200 excl. tax, VAT 40 on 200 and an eco-tax of 2, 242 incl. tax.
    ''' </summary>
    Public Function NewInvoice(Piece As String, Type As DocumentType, Sign As Integer) As BODocumentVente3
        ' Sign scales quantities and amounts: with -1 the totals become -200 excl. tax and -242
        ' incl. tax, while unit prices and percentages stay positive.
        Dim Document As New BODocumentVente3 With {.DO_Piece = Piece, .DO_Type = Type, .DO_Date = #3/15/2024#, .DO_Ref = "CMD-42", .Client = Client,
            .DO_Contact = "Durand Anne", .DO_TotalHT = 200 * Sign, .Souche = New BISouche With {.Intitule = "N° Pièce"}, .Stream = Cial, .DO_Domaine = DomaineType.DomaineTypeVente}
        Document.InfoLibre("Commentaire") = "Livraison urgente"
        Dim Lines As BITypeObjectFactory = CType(Document.FactoryDocumentLigne, BITypeObjectFactory)
        ' The tuples are (article, designation, quantity, unit price); the text line and the two
        ' empty lines have no article and zero amounts, so the total excl. tax is 1×100 + 2×50 =
        ' 200.
        For Each Values In {(Article1, "Bague or", 1.0, 100.0), (Article2, "Collier argent", 2.0, 50.0), (Nothing, "Emballage cadeau offert", 0.0, 0.0), (Nothing, "", 0.0, 0.0), (Nothing, "", 0.0, 0.0)}
            Dim Line As New BODocumentVenteLigne3 With {.Article = Values.Item1, .DL_Design = Values.Item2, .DL_Qte = Values.Item3 * Sign, .DL_PrixUnitaire = Values.Item4,
                .DL_MontantHT = Values.Item3 * Values.Item4 * Sign, .Document = Document, .DocumentVente = Document, .Client = Client, .Depot = Depot}
            Line.Taxe(1) = TVA
            ' A line's incl.-tax value is 1.2 times its excl.-tax amount, which covers VAT only,
            ' so the line values sum to 240 and not to the document's 242.
            Line.Valorisation = New DocLigneValorisation With {.HT = Line.DL_MontantHT, .Qte = Line.DL_Qte, .TTC = Line.DL_MontantHT * 1.2}
            Lines.Add(Line)
        Next
        Dim Valorisation As DocValorisation = CType(Document.Valorisation, DocValorisation)
        ' The totals are set directly rather than computed from the lines: 200 + VAT 40 (20% of
        ' 200) + eco-tax 2 (1% of 200) = 242.
        Valorisation.TotalHT = 200 * Sign
        Valorisation.TotalTTC = 242 * Sign
        Valorisation.NetAPayer = 242 * Sign
        CType(Valorisation.Taxes, BICollection).Add(New DocValoTaxe With {.Code = "C20", .Taux = 20, .BaseCalcul = 200 * Sign, .Montant = 40 * Sign})
        CType(Valorisation.Taxes, BICollection).Add(New DocValoTaxe With {.Code = "ECO", .Taux = 1, .BaseCalcul = 200 * Sign, .Montant = 2 * Sign})
        Valorisation.Escompte = New DocValoEscompte
        CType(Document.FactoryDocumentEcheance, BITypeObjectFactory).Add(New BODocumentEcheance3 With {.DR_Date = #4/15/2024#, .DR_Montant = 242 * Sign, .DR_Pourcent = 100, .DocumentPart = Document,
            .Reglement = New BPReglement3 With {.R_Intitule = "Virement", .R_Type = ReglementType.ReglementTypeAucun}})
        ' The deposit amount stays 42 whatever Sign is.
        CType(Document.FactoryDocumentAcompte, BITypeObjectFactory).Add(New BODocumentAcompte3 With {.DR_Date = #3/10/2024#, .DR_Libelle = "Acompte", .DR_Montant = 42, .DocumentPart = Document,
            .Reglement = New BPReglement3 With {.R_Intitule = "Chèque", .R_Type = ReglementType.ReglementTypeCheque, .JournalClient = New BOJournal3 With {.JO_Intitule = "Banque"}}})
        ' The document is added to the application's sales documents only after its lines,
        ' valuation, due date and deposit are attached.
        CType(Cial.FactoryDocumentVente, BITypeObjectFactory).Add(Document)
        Return Document
    End Function

    ''' <summary>
    ''' SageDatabase.Init is called with Nothing cast to BSCIALApplication100c, which selects that
    ''' parameter type, and only then is Folder deleted recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FenvaRio.Sage.ObjetsMetiers.SageDatabase.Init(CType(Nothing, BSCIALApplication100c))
        Directory.Delete(Folder, True)
    End Sub

End Class
