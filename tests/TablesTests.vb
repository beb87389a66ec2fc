Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports Objets100cLib
Imports Sage100c

''' <summary>
''' Tests in the xUnit collection "Sage" never run in parallel with one another, and every test here
''' sets up shared state through SageDatabase.Init before reading.
''' </summary>
<Collection("Sage")>
Public Class ArticleTests

    <Fact>
    Public Sub ArticleReadsFamilyUnitStockAndNote()
        Using C As New Company
            ' The article's note is read from Multimedia\<reference>.rtf under the company folder,
            ' so BAGUE.rtf feeds Article1's Note_RTF.
            Directory.CreateDirectory(Path.Combine(C.Folder, "Multimedia"))
            System.IO.File.WriteAllText(Path.Combine(C.Folder, "Multimedia", "BAGUE.rtf"), "{\rtf1 Or 18 carats}")
            ' A range "Taille" with one enumerated value 52, whose reference BAGUE-52 comes back
            ' through Gammes.
            Dim Gamme As New BPGamme With {.G_Intitule = "Taille", .G_Type = GammeType.GammeTypeDivers}
            C.Article1.Gamme1 = Gamme
            Dim Enumere As New BOArticleGammeEnum3 With {.EG_Enumere = "52"}
            CType(Enumere.FactoryArticleGammeEnumRef, BITypeObjectFactory).Add(New BOArticleGammeEnumRef3 With {.AE_Ref = "BAGUE-52", .ArticleGammeEnum1 = Enumere})
            CType(C.Article1.FactoryArticleGammeEnum1, BITypeObjectFactory).Add(Enumere)
            Dim Categorie As New BPCategorieTarif With {.CT_Intitule = "Détaillants"}
            ' The category price 90, the customer price 95 and the supplier price 40 each land in
            ' their own list on the read article.
            CType(C.Article1.FactoryArticleTarifCategorie, BITypeObjectFactory).Add(New BOArticleTarifCategorie3 With {.Article = C.Article1, .CategorieTarif = Categorie, .Prix = 90})
            CType(C.Article1.FactoryArticleNomenclature, BITypeObjectFactory).Add(New BOArticleNomenclature3 With {.ArticleComposant = C.Article2, .NO_Qte = 2})
            C.Article1.Conditionnement = New BPConditionnement With {.Intitule = "Ecrin"}
            CType(C.Article1.FactoryArticleCond, BITypeObjectFactory).Add(New BOArticleCond3 With {.EC_Enumere = "Ecrin", .EC_Quantite = 1})
            CType(C.Article1.FactoryArticleMedia, BITypeObjectFactory).Add(New BOArticleMedia3 With {.ME_Fichier = "bague.jpg"})
            CType(C.Article1.FactoryArticleTarifClient, BITypeObjectFactory).Add(New BOArticleTarifClient3 With {.Article = C.Article1, .Client = C.Client, .Prix = 95})
            CType(C.Article1.FactoryArticleTarifFournisseur, BITypeObjectFactory).Add(New BOArticleTarifFournisseur3 With {.Article = C.Article1, .Prix = 40})
            ' Init comes after every object is set up, and every Read below follows it.
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))

            ' Read with False leaves Lignes null, as asserted at the end, while the other lists
            ' are still filled.
            Dim Article = F_Article.Read(C.Article1, False)
            Assert.Single(Article.Conditionnements)
            Assert.Equal("bague.jpg", Article.Medias.Single.ME_Fichier)
            Assert.Single(Article.TarifClients)
            Assert.Equal(40.0, Article.TarifFournisseurs.Single.AF_PrixAch)
            Assert.Equal("Bague or", Article.AR_Design)
            Assert.Equal("Bijoux", Article.FA_CodeFamille.FA_Intitule)
            Assert.Equal("Pièce", Article.AR_UniteVen.U_Intitule)
            Assert.Equal("Taille", Article.AR_Gamme1.G_Intitule)
            Assert.Equal("BAGUE-52", Article.Gammes.Single.AE_Ref)
            Assert.Equal(90.0, Article.TarifCategories.Single.Prix)
            Assert.Equal("COLLIER", Article.Nomenclatures.Single.NO_RefDet)
            ' The article has a single depot holding 12, so the depot row and the article's own
            ' StockReel both give 12.
            Assert.Equal(12.0, Article.Depots.Single.StockReel)
            Assert.Equal(12.0, Article.StockReel)
            Assert.Equal("{\rtf1 Or 18 carats}", Article.Note_RTF)
            Assert.Null(Article.Lignes)
            ' Article2 has no .rtf file, and its note reads as an empty string rather than null.
            Assert.Equal("", F_Article.Read(C.Article2, False).Note_RTF)
        End Using
    End Sub

    ''' <summary>
    ''' Article2 gets one stock line in ME0001 and one internal line in IN0001. The fixture's
    ''' invoice FA0001 is its sales line. ME0001 also carries an Article1 line, which must not show
    ''' up for Article2.
    ''' </summary>
    <Fact>
    Public Sub ArticleWithAllDataListsItsDocumentLines()
        Using C As New Company
            Dim Lines = CType(C.Cial.FactoryDocumentLigne, BITypeObjectFactory)
            Dim Mouvement As New BODocumentStock3 With {.DO_Piece = "ME0001", .DO_Type = DocumentType.DocumentTypeStockMouvIn, .DO_Date = #3/1/2024#, .Souche = C.Facture.Souche}
            Lines.Add(New BODocumentStockLigne3 With {.Article = C.Article2, .DL_Qte = 3, .Document = Mouvement})
            Lines.Add(New BODocumentInterneLigne3 With {.Article = C.Article2, .DL_Qte = 1, .Document = New BODocumentPart3 With {.DO_Piece = "IN0001", .DO_Type = DocumentType.DocumentTypeInterne1, .DO_Date = #3/2/2024#, .Souche = C.Facture.Souche}})
            Lines.Add(New BODocumentStockLigne3 With {.Article = C.Article1, .DL_Qte = 9, .Document = Mouvement})
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' A first read without the lines does not keep a later read with them from loading them.
            Assert.Null(F_Article.Read(C.Article2, False).Lignes)
            ' With True, each kind of document line goes to its own list: Lignes holds only the
            ' invoice FA0001, LignesStocks ME0001 and LignesInternes IN0001. LignesAchats stays
            ' empty because there is no purchase document.
            Dim Article = F_Article.Read(C.Article2, True)
            Assert.Equal({"FA0001"}, Article.Lignes.Select(Function(l) l.DO_Piece))
            Assert.Empty(Article.LignesAchats)
            Assert.Equal({"ME0001"}, Article.LignesStocks.Select(Function(l) l.DO_Piece))
            Assert.Equal({"IN0001"}, Article.LignesInternes.Select(Function(l) l.DO_Piece))
        End Using
    End Sub

End Class

<Collection("Sage")>
Public Class AccountTests

    ''' <summary>
    ''' The customer's name, town, contact, bank, invoice, balance and sales representative come
    ''' from the Company fixture. Only the delivery address and the payment terms are added here.
    ''' </summary>
    <Fact>
    Public Sub CustomerReadsContactsBanksDocumentsAndBalance()
        Using C As New Company
            CType(C.Client.FactoryClientLivraison, BITypeObjectFactory).Add(New BOClientLivraison3 With {.LI_Intitule = "Boutique", .Client = C.Client})
            ' The 30 days set as NbJour come back as RT_NbJour on the payment condition.
            CType(C.Client.FactoryTiersReglement, BITypeObjectFactory).Add(New BOTiersReglement3 With {.NbJour = 30, .Reglement = New BPReglement3 With {.R_Intitule = "Virement"}})
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Client = F_CompteT_Client.Read(C.Client, True)
            Assert.Equal("Boutique", Client.Livraisons.Single.LI_Intitule)
            Assert.Equal(30, Client.ConditionsPaiement.Single.RT_NbJour)
            Assert.Equal("Bijouterie Durand", Client.CT_Intitule)
            Assert.Equal("Genève", Client.CT_Ville)
            Assert.Equal("Durand", Client.Contacts.Single.CT_Nom)
            Assert.Equal("CH9300762011623852957", Client.Banques.Single.BT_IBAN)
            Assert.Equal({"FA0001"}, Client.Documents.Select(Function(d) d.DO_Piece))
            ' Both lines of the fixture's invoice FA0001 belong to this customer.
            Assert.Equal(2, Client.DocumentsLignes.Count)
            Assert.Equal(1234.5, Client.SoldeComptable)
            Assert.Equal("Martin", Client.CO_No.CO_Nom)
            ' A customer with no documents, read with False, still gets an empty Documents list,
            ' not null.
            Assert.Empty(F_CompteT_Client.Read(New BOClient3 With {.CT_Num = "C002"}, False).Documents)
        End Using
    End Sub

    ''' <summary>
    ''' The purchase order is added both to its supplier's documents and to the commercial factory,
    ''' so the supplier account and the document header can each be read.
    ''' </summary>
    <Fact>
    Public Sub SupplierReadsItsPurchaseDocuments()
        Using C As New Company
            Dim Fournisseur As New BOFournisseur3 With {.CT_Num = "F001", .CT_Intitule = "Orfèvre SA", .Solde = -500}
            Dim Commande As New BODocumentAchat3 With {.DO_Piece = "CF0001", .DO_Type = DocumentType.DocumentTypeAchatCommandeConf, .Fournisseur = Fournisseur,
                .Souche = New BISouche With {.Intitule = "N° Pièce"}, .DO_Date = #2/1/2024#, .DO_Contact = "Lefèvre"}
            ' Index 2 of DO_Coord comes back as DO_Coord02.
            Commande.DO_Coord(2) = "Livrer à l'atelier"
            CType(Commande.FactoryDocumentLigne, BITypeObjectFactory).Add(New BODocumentAchatLigne3 With {.Article = C.Article1, .DL_Design = "Bague or", .DL_Qte = 5, .Document = Commande, .Stream = C.Cial, .Remise = New Remise2 With {.Text = "10%"}})
            CType(Commande.FactoryDocumentLigne, BITypeObjectFactory).Add(New BODocumentAchatLigne3 With {.Article = C.Article2, .DL_Design = "Collier argent", .DL_Qte = 1, .Document = Commande, .Stream = C.Cial})
            CType(C.Cial.FactoryDocumentAchat, BITypeObjectFactory).Add(Commande)
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Compte = F_CompteT_Fournisseur.Read(Fournisseur, True)
            Assert.Equal("Orfèvre SA", Compte.CT_Intitule)
            Assert.Equal({"CF0001"}, Compte.Documents.Select(Function(d) d.DO_Piece))
            ' The type DocumentTypeAchatCommandeConf reads as the label "Bon de commande
            ' fournisseur". The contact string "Lefèvre" reads as a contact object whose CT_Nom is
            ' that name.
            Dim Document = F_DocEntete.Read(Commande)
            Assert.Equal("Bon de commande fournisseur", Document.Type)
            Assert.Equal("Lefèvre", Document.DO_Contact.CT_Nom)
            Assert.Equal("Livrer à l'atelier", Document.DO_Coord02)
            ' Lines keep the order they were added in, with the article references BAGUE then
            ' COLLIER.
            Assert.Equal({"BAGUE", "COLLIER"}, Document.Lignes.Select(Function(l) l.ReferenceArticle))
            ' The first line's discount text "10%" is kept as written, and a line with no discount
            ' gives an empty string.
            Assert.Equal({"10%", ""}, Document.Lignes.Select(Function(l) l.Valorisation.Remise))
        End Using
    End Sub

End Class

<Collection("Sage")>
Public Class OtherTablesTests

    ''' <summary>
    ''' A stock entry movement has a type label and quantities, but its Valorisation is null.
    ''' </summary>
    <Fact>
    Public Sub StockDocumentReadsItsLines()
        Using C As New Company
            Dim Mouvement As New BODocumentStock3 With {.DO_Piece = "ME0001", .DO_Type = DocumentType.DocumentTypeStockMouvIn, .Souche = New BISouche With {.Intitule = "N° Pièce"}}
            CType(Mouvement.FactoryDocumentLigne, BITypeObjectFactory).Add(New BODocumentStockLigne3 With {.Article = C.Article2, .DL_Qte = 3, .Document = Mouvement})
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            Dim Document = F_DocEntete.Read(Mouvement)
            Assert.Equal("Mouvement d'entrée", Document.Type)
            Assert.Equal(3.0, Document.Lignes.Single.DL_Qte)
            Assert.Null(Document.Valorisation)
        End Using
    End Sub

    ''' <summary>
    ''' Reading the same key twice gives back the very same instance, so the assertions check
    ''' identity with Same as well as values.
    ''' </summary>
    <Fact>
    Public Sub TablesAreCachedByTheirKey()
        Using C As New Company
            Dim Emplacement As New BODepotEmplacement With {.DP_Code = "A1", .DP_Intitule = "Allée 1"}
            CType(C.Article1.FactoryArticleDepot.List(1), BOArticleDepot3).EmplacementPrincipal = Emplacement
            Dim Analytique As New BPAnalytique3 With {.A_Intitule = "Affaires"}
            Dim CompteA As New BOCompteA3 With {.CA_Num = "AFF01", .CA_Intitule = "Salon", .Analytique = Analytique, .CA_Domaine = CompteADomaineType.CompteADomaineTypeAchat}
            Dim Categorie As New BPCategorieTarif With {.CT_Intitule = "Détaillants"}
            Dim Condition As New BPConditionLivraison With {.C_Intitule = "Franco"}
            Dim Gamme As New BPGamme With {.G_Intitule = "Taille"}
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))

            ' A new family object with the code BIJOUX gets the instance already read for the
            ' fixture's family, so the cache key is the family code.
            Assert.Same(F_Famille.Read(C.Famille), F_Famille.Read(New BOFamille3 With {.FA_CodeFamille = "BIJOUX"}))
            Assert.Equal("Bijoux", F_Famille.Read(C.Famille).FA_Intitule)
            Dim Depot = F_Depot.Read(C.Depot)
            Assert.Same(Depot, F_Depot.Read(C.Depot))
            Dim Stock = F_Article.Read(C.Article1, False).Depots.Single
            ' The depot row of the article's stock is that cached depot instance, not a copy.
            Assert.Same(Depot, Stock.DE_No)
            ' The main location's code A1 is read back as DP_No.
            Assert.Equal("A1", Stock.DP_NoPrincipal.DP_No)
            Assert.Same(F_Collaborateur.Read(C.Collaborateur), F_Collaborateur.Read(C.Collaborateur))
            Assert.Equal("Martin", F_Collaborateur.Read(C.Collaborateur).CO_Nom)
            ' A collaborator with the same name but matricule M2 reads its own matricule, so the
            ' earlier cached Martin is not returned for it.
            Assert.Equal("M2", F_Collaborateur.Read(New BOCollaborateur With {.Nom = "Martin", .Prenom = "Paul", .Matricule = "M2"}).CO_Matricule)
            Assert.Equal("Salon", F_CompteA.Read(CompteA).CA_Intitule)
            Assert.Equal("Affaires", F_CompteA.Read(CompteA).A_Intitule)
            ' CompteADomaineTypeAchat reads as the label "Achat".
            Assert.Equal("Achat", F_CompteA.Read(CompteA).Domaine)
            ' Same CA_Num AFF01 under another analytic plan gives a different instance, so the
            ' plan is part of the analytic account's key.
            Assert.NotSame(F_CompteA.Read(CompteA), F_CompteA.Read(New BOCompteA3 With {.CA_Num = "AFF01", .Analytique = New BPAnalytique3 With {.A_Intitule = "Autre"}}))
            Assert.Same(P_Cattarif.Read(Categorie), P_Cattarif.Read(Categorie))
            Assert.Equal("Détaillants", P_Cattarif.Read(Categorie).C_Intitule)
            Assert.Equal("Franco", P_Condlivr.Read(Condition).C_Intitule)
            Assert.Equal("Taille", P_Gamme.Read(Gamme).G_Intitule)
        End Using
    End Sub

End Class
