Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports Objets100cLib
Imports Sage100c

''' <summary>
''' What a program with a Sage 100c company open does with the library, here on the stand-ins: a
''' small company in the stand-in Sage application, its rows in the stand-in SQL Server, then the
''' invoice, the customer's balances, an article's stock and lots, and the invoice's Swiss QR bill.
''' </summary>
Module Program

    ''' <summary>
    ''' Builds a small company in a new temporary folder, then reads it back through the library.
    ''' The objects and the SQL rows must agree on their keys for the reads to join up: piece
    ''' FA0001, customer C001, depot 1, cash desk 1 and collaborators 1 and 2.
    ''' </summary>
    Sub Main()
        Dim Folder As String = Path.Combine(Path.GetTempPath, "fenvario-example")
        ' Without this, the database file of an earlier run would still hold its rows. Adding the
        ' Titre column to F_LOTSERIE a second time would then fail.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)

        ' The company in the stand-in Sage application.
        Dim Cial As New CialApplication With {.Name = Path.Combine(Folder, "BIJOU.gcm"), .IsOpen = True}
        Dim Cpta As CptaApplication = CType(Cial.CptaApplication, CptaApplication)
        Cpta.Name = Path.Combine(Folder, "BIJOU.mae")
        Dim Depot As New BODepot3 With {.DE_Intitule = "Dépôt principal", .Stream = Cial}
        Cial.DepotPrincipal = Depot
        ' The factory interfaces expose only List, so each factory is cast to the class
        ' BITypeObjectFactory to add objects to it. Every factory filled below uses the same cast.
        CType(Cial.FactoryDepot, BITypeObjectFactory).Add(Depot)
        CType(Cial.FactoryDossierParam, BITypeObjectFactory).Add(New BPDossierParamCial With {.DebutExercice = New Date(Today.Year, 1, 1), .FinExercice = New Date(Today.Year, 12, 31)})
        Dim Dossier As New BPDossier2 With {.D_RaisonSoc = "Bijou SA"}
        Dossier.Adresse.Adresse = "Rue du Rhône 12" : Dossier.Adresse.CodePostal = "1204" : Dossier.Adresse.Ville = "Genève" : Dossier.Adresse.Pays = "Suisse"
        CType(Cpta.FactoryDossier, BITypeObjectFactory).Add(Dossier)
        CType(Cpta.FactoryPays, BITypeObjectFactory).Add(New BOPays With {.Intitule = "Suisse", .CodeISO2 = "CH"})
        ' C77 is also the code of the invoice's tax entry in its valuation. Its rate of 7.7 gives
        ' the 15.4 of tax on 200.
        Dim TVA As New BOTaxe3 With {.TA_Code = "C77", .TA_Intitule = "TVA 7.7%", .TA_Taux = 7.7, .TA_Type = TaxeType.TaxeTypeTVADebit}
        CType(Cpta.FactoryTaxe, BITypeObjectFactory).Add(TVA)
        Dim Vendeur As New BOCollaborateur With {.Nom = "Martin", .Prenom = "Paul", .Vendeur = True}
        Dim Caissiere As New BOCollaborateur With {.Nom = "Rossi", .Prenom = "Lea", .Caissier = True}
        CType(Cpta.FactoryCollaborateur, BITypeObjectFactory).Add(Vendeur)
        CType(Cpta.FactoryCollaborateur, BITypeObjectFactory).Add(Caissiere)

        ' C001 is also the key the SQL rows use, as cbDO_Tiers, CT_Num and cbCT_Num. Representant
        ' is the salesperson object created above.
        Dim Client As New BOClient3 With {.CT_Num = "C001", .CT_Intitule = "Bijouterie Durand", .Representant = Vendeur}
        Client.Adresse.Adresse = "Rue de Lausanne 5" : Client.Adresse.CodePostal = "1201" : Client.Adresse.Ville = "Genève" : Client.Adresse.Pays = "Suisse"
        CType(Client.FactoryTiersContact, BITypeObjectFactory).Add(New BOTiersContact3 With {.Nom = "Durand", .Prenom = "Anne", .Fonction = "Gérante"})
        CType(Client.FactoryTiersBanque, BITypeObjectFactory).Add(New BOTiersBanque3 With {.BT_Intitule = "Banque cantonale", .BT_IBAN = "CH9300762011623852957"})
        CType(Cpta.FactoryClient, BITypeObjectFactory).Add(Client)

        Dim Famille As New BOFamille3 With {.FA_CodeFamille = "BIJOUX", .FA_Intitule = "Bijoux"}
        Dim Articles As New List(Of BOArticle3)
        ' Each tuple is a reference, a designation and a sale price. Both articles are lot-tracked
        ' and get the same stock in the main depot.
        For Each Values In {("BAGUE", "Bague or", 100.0), ("COLLIER", "Collier argent", 50.0)}
            Dim Article As New BOArticle3 With {.AR_Ref = Values.Item1, .AR_Design = Values.Item2, .AR_PrixVen = Values.Item3, .Famille = Famille, .Stream = Cial, .AR_SuiviStock = SuiviStockType.SuiviStockTypeLot}
            ' Available stock is real stock minus reserved stock: 12 − 2 = 10. This is also the
            ' remaining quantity of the BAGUE lot row inserted below.
            Dim Stock As New BOArticleDepot3 With {.Article = Article, .Depot = Depot, .StockReel = 12, .StockReserve = 2, .StockDispo = 10}
            CType(Article.FactoryArticleDepot, BITypeObjectFactory).Add(Stock)
            Articles.Add(Article)
        Next

        ' The piece, type and customer must match the F_DOCENTETE row inserted below, whose
        ' DO_Type 6 is DocumentTypeVenteFacture.
        Dim Facture As New BODocumentVente3 With {.DO_Piece = "FA0001", .DO_Type = DocumentType.DocumentTypeVenteFacture, .DO_Date = Today, .DO_Ref = "CMD-42",
            .Client = Client, .DO_Contact = "Durand Anne", .DO_Statut = DocumentStatutType.DocumentStatutTypeAPrepare, .DO_TotalHT = 200, .Souche = New BISouche With {.Intitule = "N° Pièce"}, .Stream = Cial}
        ' The field starts empty. The same name is passed below as
        ' DocumentReferenceSaveToFieldName, and the field is printed again once SwissQRBill has
        ' been read.
        Facture.InfoLibre("Référence QR") = ""
        ' One BAGUE at 100 and two COLLIER at 50 give line amounts of 100 and 100. Their sum is
        ' the 200 excluding tax used for DO_TotalHT and the valuation.
        For Each Values In {(Articles(0), 1.0), (Articles(1), 2.0)}
            Dim Ligne As New BODocumentVenteLigne3 With {.Article = Values.Item1, .DL_Design = Values.Item1.AR_Design, .DL_Qte = Values.Item2, .DL_PrixUnitaire = Values.Item1.AR_PrixVen,
                .DL_MontantHT = Values.Item2 * Values.Item1.AR_PrixVen, .Document = Facture, .DocumentVente = Facture, .Client = Client, .Depot = Depot}
            ' The line's first tax slot holds the 7.7% VAT.
            Ligne.Taxe(1) = TVA
            CType(Facture.FactoryDocumentLigne, BITypeObjectFactory).Add(Ligne)
        Next
        ' The totals are set by hand to agree with the lines: 200 + 7.7% × 200 = 200 + 15.4 =
        ' 215.4, which is also the net to pay.
        Dim Valorisation As DocValorisation = CType(Facture.Valorisation, DocValorisation)
        Valorisation.TotalHT = 200 : Valorisation.TotalTaxes = 15.4 : Valorisation.TotalTTC = 215.4 : Valorisation.NetAPayer = 215.4
        CType(Valorisation.Taxes, BICollection).Add(New DocValoTaxe With {.Code = "C77", .Taux = 7.7, .BaseCalcul = 200, .Montant = 15.4})
        ' There is one due date, 30 days ahead, for the whole 215.4, that is 100%.
        CType(Facture.FactoryDocumentEcheance, BITypeObjectFactory).Add(New BODocumentEcheance3 With {.DR_Date = Today.AddDays(30), .DR_Montant = 215.4, .DR_Pourcent = 100, .DR_Equil = True,
            .DocumentPart = Facture, .Reglement = New BPReglement3 With {.R_Intitule = "Virement"}})
        CType(Cial.FactoryDocumentVente, BITypeObjectFactory).Add(Facture)

        ' The company's rows in the stand-in SQL Server.
        Dim DatabaseFile As String = Path.Combine(Folder, "BIJOU.db")
        ' The server is given the SQLite file that the connection below writes to directly. The
        ' address handed to the library is built from Port once Start has run.
        Dim Server As New SqlServer.SqlServerStandIn(0, DatabaseFile)
        Server.Start()
        Using Connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DatabaseFile)
            Connection.Open()
            ' Each entry is a statement and its values. The value at index i is bound to the name
            ' @(i+1), so a statement may use one value twice, as @2 serves both DO_Piece and
            ' cbDO_Piece.
            Dim Rows As New List(Of (String, Object()))
            ' The header points at cash desk 1 and cashier collaborator 2, which the F_CAISSE and
            ' F_COLLABORATEUR rows below define. DO_PieceOrig BL0007 exists only in this row.
            Rows.Add(("INSERT INTO F_DOCENTETE (DO_Type, DO_Piece, cbDO_Piece, cbDO_Tiers, DO_PieceOrig, CA_No, CO_NoCaissier, cbMarq) VALUES (@1, @2, @2, @3, @4, @5, @6, @7)", {6, "FA0001", "C001", "BL0007", 1, 2, 57}))
            ' Cash desk 1 names collaborator 2 (Rossi Lea) as its cashier and depot 1 (Dépôt
            ' principal) as its depot.
            Rows.Add(("INSERT INTO F_CAISSE (CA_No, CA_Intitule, CT_Num, CO_No, CO_NoCaissier, DE_No) VALUES (@1, @2, @3, @4, @5, @6)", {1, "Caisse boutique", "C001", 1, 2, 1}))
            Rows.Add(("INSERT INTO F_COLLABORATEUR (CO_No, CO_Nom, CO_Prenom) VALUES (@1, @2, @3)", {1, "Martin", "Paul"}))
            Rows.Add(("INSERT INTO F_COLLABORATEUR (CO_No, CO_Nom, CO_Prenom) VALUES (@1, @2, @3)", {2, "Rossi", "Lea"}))
            Rows.Add(("INSERT INTO F_DEPOT (DE_No, DE_Intitule) VALUES (@1, @2)", {1, "Dépôt principal"}))
            Rows.Add(("INSERT INTO F_JOURNAUX (cbJO_Num, JO_Type) VALUES (@1, @2)", {"VTE", 1}))
            ' There are three entries for C001. Two have EC_Sens 0: 300 three months ago and 215.4
            ' a month and ten days ago. The third has EC_Sens 1: 100 five days ago.
            For Each Ecriture In {(Today.AddMonths(-3), 0, 300.0), (Today.AddMonths(-1).AddDays(-10), 0, 215.4), (Today.AddDays(-5), 1, 100.0)}
                ' The date is split into JM_Date, the first day of its month at midnight, and
                ' EC_Jour, its day. For example, an entry on 20 March gives JM_Date 1 March and
                ' EC_Jour 20. The due date is 15 days after the entry, written as the same ISO
                ' text.
                Rows.Add(("INSERT INTO F_ECRITUREC (cbCT_Num, cbJO_Num, JM_Date, EC_Jour, EC_Sens, EC_Montant, EC_Lettre, EC_Echeance, EC_Norme) VALUES (@1, @2, @3, @4, @5, @6, 0, @7, 0)",
                    {"C001", "VTE", New Date(Ecriture.Item1.Year, Ecriture.Item1.Month, 1).ToString("yyyy-MM-ddTHH:mm:ss"), Ecriture.Item1.Day, Ecriture.Item2, Ecriture.Item3, Ecriture.Item1.AddDays(15).ToString("yyyy-MM-ddTHH:mm:ss")}))
            Next
            ' Titre is declared as a free field of F_LOTSERIE, then added as a column. The ALTER
            ' must run before the lot insert that names Titre, or that insert meets an unknown
            ' column.
            Rows.Add(("INSERT INTO cbSysLibre (CB_File, CB_Name, CB_Type, CB_Pos) VALUES (@1, @2, @3, @4)", {"F_LOTSERIE", "Titre", 9, 1}))
            Rows.Add(("ALTER TABLE F_LOTSERIE ADD COLUMN Titre NVARCHAR", {}))
            ' Lot LOT-2024-01 of BAGUE in depot 1 has 12 made and 10 remaining, which agrees with
            ' the article's real and available stock.
            Rows.Add(("INSERT INTO F_LOTSERIE (DE_No, AR_Ref, LS_NoSerie, LS_Fabrication, LS_Qte, LS_QteRestant, LS_QteRes, LS_LotEpuise, Titre) VALUES (@1, @2, @3, @4, @5, @6, 0, 0, @7)",
                {1, "BAGUE", "LOT-2024-01", "2024-02-01", 12, 10, "750/1000"}))
            ' The abbreviation QIBAN is the DefaultBankCode given to the Swiss QR configuration
            ' below.
            Rows.Add(("INSERT INTO F_EBANQUE (EB_Abrege, EB_Compte, EB_IBAN, EB_Struct) VALUES (@1, @2, @2, @3)", {"QIBAN", "CH4431999123000889012", 0}))
            ' Account currency index 1 points at the P_DEVISE row with cbIndice 1, which is CHF.
            Rows.Add(("INSERT INTO P_DOSSIER (N_DeviseCompte) VALUES (@1)", {1}))
            Rows.Add(("INSERT INTO P_DEVISE (cbIndice, D_CodeISO) VALUES (@1, @2)", {1, "CHF"}))
            For Each Row In Rows
                Using Command As New Mono.Data.Sqlite.SqliteCommand(Row.Item1, Connection)
                    ' A row with an empty value array, like the ALTER TABLE, adds no parameters,
                    ' because the loop runs from 0 to −1.
                    For i As Integer = 0 To Row.Item2.Length - 1
                        Command.Parameters.AddWithValue("@" & (i + 1), Row.Item2(i))
                    Next
                    Command.ExecuteNonQuery()
                End Using
            Next
        End Using

        ' The library, as its caller uses it.
        Cial.DatabaseInfo.DatabaseType = DatabaseType.DatabaseTypeSqlServer
        Cial.DatabaseInfo.DatabaseName = "BIJOU"
        Cial.DatabaseInfo.ServerName = "127.0.0.1," & Server.Port
        ' DatabaseInfo is pointed at the running server before Init receives the application.
        ' ServerName uses SQL Server's host,port form.
        SageDatabase.Init(CType(Cial, BSCIALApplication100c))
        SageDatabase.SetAzureCredentials("127.0.0.1," & Server.Port, "BIJOU", "BIJOU", "sage", "sage")
        SageDatabase.setSwissQRCodeConfiguration(New SwissQRCodeConfiguration With {.DefaultBankCode = "QIBAN", .DefaultLanguage = "FR", .DocumentReferenceSaveToFieldName = "Référence QR"})

        Dim Document = F_DocEntete.Read(Facture)
        Console.WriteLine($"{Document.Type} {Document.DO_Piece} du {Document.DO_Date:d} - statut : {Document.DO_Statut}")
        Console.WriteLine($"  Contact : {Document.DO_Contact.CT_Prenom} {Document.DO_Contact.CT_Nom} ({Document.DO_Contact.CT_Fonction})")
        Console.WriteLine($"  Caisse : {Document.CA_No.CA_Intitule}, caissier {Document.CA_No.CO_NoCaissier.PrenomNom}, dépôt {Document.CA_No.DE_No.DE_Intitule}")
        Console.WriteLine($"  Pièce d'origine : {Document.DO_PieceOrig}")
        For Each Ligne In Document.Lignes
            Console.WriteLine($"  {Ligne.OrdreDeSaisie}. {Ligne.ReferenceArticle,-8} {Ligne.DL_Design,-16} {Ligne.DL_Qte,4} = {Ligne.DL_MontantHT,8:N2}")
        Next
        Console.WriteLine($"  Total HT {Document.Valorisation.TotalHT:N2}, taxes {Document.Valorisation.TotalTaxes:N2} (base {Document.Valorisation.TotalTaxesBaseCalcul:N2}), TTC {Document.Valorisation.TotalTTC:N2}")
        Console.WriteLine($"  Échéance : {Document.Echeances.Echeance01.DR_Date:d} {Document.Echeances.Echeance01.DR_Montant:N2} par {Document.Echeances.Echeance01.ModeReglement.R_Intitule}")

        Dim Compte = F_CompteT_Client.Read(Client, False)
        Console.WriteLine($"Client {Compte.CT_Num} {Compte.CT_Intitule} : solde {Compte.SoldeComptable:N2}, échu à 1 mois {Compte.SoldeEchus1:N2}, 2 mois {Compte.SoldeEchus2:N2}, plus {Compte.SoldeEchus3:N2}, non échu {Compte.SoldeNonEchus:N2}")

        Dim Bague = F_Article.Read(Articles(0), False)
        For Each Stock In Bague.Depots
            Console.WriteLine($"Article {Bague.AR_Ref} {Bague.AR_Design} au {Stock.DE_No.DE_Intitule} : réel {Stock.StockReel}, disponible {Stock.StockDispo}")
            For Each Lot In Stock.Lots
                Console.WriteLine($"  Lot {Lot.LS_NoSerie} : {Lot.LS_QteRestant} restant(s) sur {Lot.LS_Qte}")
            Next
        Next

        ' The bill's bytes are saved under a .pdf name in the same folder as the database.
        Dim Bill As Byte() = Document.SwissQRBill
        Dim BillFile As String = Path.Combine(Folder, "FA0001.pdf")
        File.WriteAllBytes(BillFile, Bill)
        Console.WriteLine($"QR-facture : {BillFile} (référence {Facture.InfoLibre("Référence QR")})")

        ' Stops the server that was started before the rows were written.
        Server.Stop()
    End Sub

End Module
