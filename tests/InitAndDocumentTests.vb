Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports Objets100cLib
Imports Sage100c

''' <summary>
''' Init, the cache and the applications live in shared state in ModuleMain. Every class in the
''' "Sage" collection therefore runs one test at a time, never in parallel with the others.
''' </summary>
<Collection("Sage")>
Public Class InitTests

    <Fact>
    Public Sub InitWithSalesApplicationSetsFolderAndParameters()
        ' After Init with the sales application, the multimedia folder is Multimedia under the
        ' company folder and the accounting application is taken from it. SageSQL stays Nothing
        ' because the company is not a SQL Server one.
        Using C As New Company
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Assert.Equal(Path.Combine(C.Folder, "Multimedia"), ModuleMain.MultiMediaFolder)
            Assert.Same(C.Cpta, ModuleMain.CPTAApplication)
            Assert.Equal(#1/1/2024#, ModuleMain.DossierParamCial.DebutExercice)
            Assert.Null(ModuleMain.SageSQL)

            ' Init recomputes the folder from the application name each time. An empty name
            ' therefore gives an empty folder, not the previous value.
            C.Cial.Name = ""
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Assert.Equal("", ModuleMain.MultiMediaFolder)
        End Using
    End Sub

    <Fact>
    Public Sub DossierParamIsFetchedOnlyOnceTheApplicationIsOpen()
        Using C As New Company
            ' DossierParamCial is Nothing while the application is closed but is found once IsOpen
            ' turns true, without a second Init. This shows it is looked up when read, not
            ' captured by Init.
            C.Cial.IsOpen = False
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Assert.Null(ModuleMain.DossierParamCial)
            C.Cial.IsOpen = True
            Assert.NotNull(ModuleMain.DossierParamCial)
        End Using
    End Sub

    <Fact>
    Public Sub InitWithAccountingApplication()
        Using C As New Company
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' A later Init with the accounting application replaces the earlier one.
            ' CIALApplication is cleared and the multimedia folder emptied, while CPTAApplication
            ' is the accounting application itself.
            SageDatabase.Init(CType(C.Cpta, BSCPTAApplication100c))
            Assert.Equal("", ModuleMain.MultiMediaFolder)
            Assert.Same(C.Cpta, ModuleMain.CPTAApplication)
            Assert.Null(ModuleMain.CIALApplication)
        End Using
    End Sub

    <Fact>
    Public Sub ClearCacheMakesReadBuildANewObject()
        Using C As New Company
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' Reads of the same article return one cached instance until ClearCache empties the
            ' cache. After that the next Read builds a new object.
            Dim First = F_Article.Read(C.Article1, False)
            Assert.Same(First, F_Article.Read(C.Article1, False))
            SageDatabase.ClearCache()
            Assert.NotSame(First, F_Article.Read(C.Article1, False))
        End Using
    End Sub

    <Fact>
    Public Sub ExpandoObjectMembersShowAsProperties()
        Using C As New Company
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' TypeDescriptor lists the ExpandoObject's members as properties, each typed by its
            ' value, so 242.0 gives a Double.
            Dim Expando As Object = New System.Dynamic.ExpandoObject
            Expando.Piece = "FA0001"
            Expando.Montant = 242.0
            Dim Properties = System.ComponentModel.TypeDescriptor.GetProperties(Expando)
            Assert.Equal("FA0001", Properties("Piece").GetValue(Expando))
            Assert.Equal(GetType(Double), Properties("Montant").PropertyType)
        End Using
    End Sub

End Class

<Collection("Sage")>
Public Class DocumentTests

    <Fact>
    Public Sub SalesInvoiceReadsHeaderLinesValuationAndContact()
        Using C As New Company
            ' The discount flag is set on the first line only. Lignes(0) must then report it while
            ' Lignes(1) does not, which shows the flag is read per line.
            CType(C.Facture.FactoryDocumentLigne.List(1), BODocumentVenteLigne3).DL_Escompte = True
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Document = F_DocEntete.Read(C.Facture)
            Assert.Equal("FA0001", Document.DO_Piece)
            Assert.Equal("Facture", Document.Type)
            Assert.Equal("Gérante", Document.DO_Contact.CT_Fonction)
            ' The document has three lines, the last with no article reference. OrdreDeSaisie
            ' numbers them from 1, while Lignes is indexed from 0.
            Assert.Equal({"BAGUE", "COLLIER", ""}, Document.Lignes.Select(Function(l) l.ReferenceArticle))
            Assert.Equal({1, 2, 3}, Document.Lignes.Select(Function(l) l.OrdreDeSaisie))
            Assert.Equal(100.0, Document.Lignes(1).DL_MontantHT)
            Assert.True(Document.Lignes(0).DL_Escompte)
            Assert.False(Document.Lignes(1).DL_Escompte)
            ' The 242 total comes back as a single due date for the full amount and a 42 deposit
            ' posted on the "Banque" journal.
            Assert.Equal(242.0, Document.Valorisation.TotalTTC)
            Assert.Equal(242.0, Document.Echeances.Echeance01.DR_Montant)
            Assert.Equal(42.0, Document.Acomptes.Acompte01.DR_Montant)
            Assert.Equal("Banque", Document.Acomptes.Acompte01.JournalClient)
            ' Without a document the grid still reads the slots.
            Assert.Null(New OMObjects.Acomptes(CType(Nothing, IBODocumentVente3)).Acompte01)
            Assert.Equal("Livraison urgente", Document.InformationsLibres.InfoLibre01)
            Assert.Equal("Bijou SA", Document.Dossier.D_RaisonSoc)
            Assert.Empty(Document.Medias)
        End Using
    End Sub

    <Fact>
    Public Sub TaxBaseTotalsLeaveOutANonVatTax()
        Using C As New Company
            ' FactoryDocumentLigne.List counts from 1, so this is the third line, Lignes(2). With
            ' its valuation removed, the base totals still come to 200 and 40, leaving out the
            ' non-VAT tax. The line itself answers 0 for any tax type.
            CType(C.Facture.FactoryDocumentLigne.List(3), BODocumentVenteLigne3).Valorisation = Nothing
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Document = F_DocEntete.Read(C.Facture)
            Dim Valorisation = Document.Valorisation
            Assert.Equal(200.0, Valorisation.TotalTaxesBaseCalcul)
            Assert.Equal(40.0, Valorisation.TotalTaxesBaseMontant)
            ' A line without valuation has no tax of any type.
            Assert.Equal(0.0, Document.Lignes(2).Valorisation.GetTaxeMontantByType(TaxeType.TaxeTypeTVADebit))
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceFromACreditNoteShowsItsAmountsPositive()
        Using C As New Company
            ' The credit-note invoice holds negative amounts, including its added tax of base -100
            ' and amount -20. With credit-note provenance they read positive: 200 excluding tax,
            ' 242 including tax, and a tax of 20. The same kind of invoice with normal provenance
            ' keeps -200.
            Dim Avoir = C.NewInvoice("FA0002", DocumentType.DocumentTypeVenteFacture, -1)
            Avoir.DO_Provenance = DocumentProvenanceType.DocProvenanceAvoir
            Dim Line = CType(Avoir.FactoryDocumentLigne.List(1), BODocumentVenteLigne3)
            CType(Line.Valorisation.Taxes, BICollection).Add(New DocValoTaxe With {.Code = "C20", .Taux = 20, .BaseCalcul = -100, .Montant = -20})
            Dim Plain = C.NewInvoice("FA0003", DocumentType.DocumentTypeVenteFacture, -1)
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Document = F_DocEntete.Read(Avoir)
            Assert.Equal("Facture d'avoir", Document.Type)
            Assert.Equal(200.0, Document.DO_TotalHT)
            Assert.Equal(242.0, Document.Valorisation.TotalTTC)
            Assert.Equal(20.0, Document.Lignes(0).Valorisation.Taxe01.Montant)
            Assert.Equal(-200.0, F_DocEntete.Read(Plain).DO_TotalHT)
        End Using
    End Sub

    <Fact>
    Public Sub ContactIsBuiltFromTheTextWhenNoContactMatches()
        Using C As New Company
            ' The text "Durand" matches none of the customer's contacts, so a contact is built
            ' with that text as its name and an empty function.
            C.Facture.DO_Contact = "Durand"
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Contact = F_DocEntete.Read(C.Facture).DO_Contact
            Assert.Equal("Durand", Contact.CT_Nom)
            Assert.Equal("", Contact.CT_Fonction)
        End Using
    End Sub

    <Fact>
    Public Sub TrailingEmptyLinesAreDroppedButInnerOnesKept()
        Using C As New Company
            ' Items counts from 0. Removing the third line and inserting an empty one after the
            ' first gives BAGUE, empty, COLLIER, and the empty line inside the list is kept.
            Dim Lines = CType(C.Facture.FactoryDocumentLigne.List, BICollection).Items
            Lines.RemoveAt(2)
            Lines.Insert(1, New BODocumentVenteLigne3 With {.Document = C.Facture, .DocumentVente = C.Facture, .Client = C.Client})
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Assert.Equal({"BAGUE", "", "COLLIER"}, F_DocEntete.Read(C.Facture).Lignes.Select(Function(l) l.ReferenceArticle))
        End Using
    End Sub

    <Fact>
    Public Sub HeaderReadFromALineHasNoLinesNorMedias()
        Using C As New Company
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' Read from a line, the header still gets its piece and its valuation from the line's
            ' document. Lignes stays empty and Medias is Nothing, whereas a read from the document
            ' gives an empty Medias.
            Dim Document = F_DocEntete.Read(CType(C.Facture.FactoryDocumentLigne.List(1), IBODocumentLigne3))
            Assert.Equal("FA0001", Document.DO_Piece)
            Assert.Empty(Document.Lignes)
            Assert.Null(Document.Medias)
            Assert.Equal(242.0, Document.Valorisation.TotalTTC)
        End Using
    End Sub

End Class
