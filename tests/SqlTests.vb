Imports System.Globalization
Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Helpers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports Mono.Data.Sqlite
Imports Objets100cLib
Imports Sage100c

''' <summary>
''' The stand-in SQL Server of one test company, on a free loopback port, its SQLite files in the
''' company's folder. Rows go straight into those files; Connect points the library at the server
''' the way a caller does: a SQL Server company file, Init, then SetAzureCredentials.
''' </summary>
Friend Class SqlCompany
    Implements IDisposable

    ''' <summary>
    ''' _File is the main SQLite file, named sage.db, in the company folder. Schema files are named
    ''' after it, and _Server serves all of them.
    ''' </summary>
    Private ReadOnly _Company As Company
    Private ReadOnly _File As String
    Private ReadOnly _Server As SqlServer.SqlServerStandIn

    Public Sub New(C As Company)
        _Company = C
        _File = Path.Combine(C.Folder, "sage.db")
        _Server = New SqlServer.SqlServerStandIn(0, _File)
        _Server.Start()
    End Sub

    ''' <summary>One statement on the main file (Schema "") or a schema's file, Values bound to @p0, @p1...</summary>
    Public Sub Exec(Schema As String, Sql As String, ParamArray Values As Object())
        ' A schema's file sits beside the main one, with the schema name before the extension.
        ' Schema "s1" gives sage.s1.db and "cbase" gives sage.cbase.db.
        Dim File As String = If(Schema = "", _File, Path.ChangeExtension(_File, Schema & ".db"))
        Using Connection As New SqliteConnection("Data Source=" & File), Command As New SqliteCommand(Sql, Connection)
            Connection.Open()
            ' The names @p0, @p1 and so on line up one to one with the placeholders that Insert
            ' writes. This lets callers of Exec reuse the same numbering.
            For i = 0 To Values.Length - 1
                Command.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>One row; Table may carry a column list: "F_DOCLIGNE (DO_Type, cbDO_Piece)".</summary>
    Public Sub Insert(Schema As String, Table As String, ParamArray Values As Object())
        ' The table text is pasted in as it stands. Insert("", "F_DEPOT", 4, "Dépôt principal")
        ' runs INSERT INTO F_DEPOT VALUES (@p0, @p1) on sage.db.
        Exec(Schema, "INSERT INTO " & Table & " VALUES (" & String.Join(", ", Values.Select(Function(v, i) "@p" & i)) & ")", Values)
    End Sub

    ''' <summary>
    ''' Init must come first so the company is opened on this server. Credentials then choose the
    ''' company, and through it the schema, that later reads use.
    ''' </summary>
    Public Sub Connect(Optional CompanyName As String = "BIJOU")
        Init()
        Credentials(CompanyName)
    End Sub

    ''' <summary>The company's database on this server, opened by Init alone (Windows authentication).</summary>
    Public Sub Init()
        _Company.Cial.DatabaseInfo.DatabaseType = DatabaseType.DatabaseTypeSqlServer
        _Company.Cial.DatabaseInfo.DatabaseName = "BIJOU"
        _Company.Cial.DatabaseInfo.ServerName = "127.0.0.1," & _Server.Port
        SageDatabase.Init(CType(_Company.Cial, BSCIALApplication100c))
    End Sub

    Public Sub Credentials(CompanyName As String)
        ' The database and login stay fixed. Only CompanyName varies, and SqlSchemaTests shows it
        ' picking a schema from the companies rows in the cbase file.
        SageDatabase.SetAzureCredentials("127.0.0.1," & _Server.Port, "BIJOU", CompanyName, "sa", "pw")
    End Sub

    ''' <summary>A date as the library writes it in its SQL.</summary>
    Public Shared Function D(Value As Date) As String
        ' The invariant culture keeps the form fixed whatever the machine's culture. 1 June 2024
        ' gives "2024-06-01T00:00:00".
        Return Value.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' In the tests' Using lines the company is created first, so it is disposed last. The
        ' server is stopped before the company goes away.
        _Server.Stop()
    End Sub

End Class

<Collection("Sage")>
Public Class SqlTablesTests

    <Fact>
    Public Sub CashRegisterFindsCustomerCollaboratorCashierAndDepotByName()
        Using C As New Company, S As New SqlCompany(C)
            ' Julie Blanc is added to the accounting collaborators so that collaborator row 2 can
            ' be matched by name. Row 3, "Absent", has no counterpart in the company.
            CType(C.Cpta.FactoryCollaborateur, BITypeObjectFactory).Add(New BOCollaborateur With {.Nom = "Blanc", .Prenom = "Julie"})
            S.Insert("", "F_COLLABORATEUR", 1, "Martin", "Paul")
            S.Insert("", "F_COLLABORATEUR", 2, "Blanc", "Julie")
            S.Insert("", "F_COLLABORATEUR", 3, "Absent", "Jean")
            S.Insert("", "F_DEPOT", 4, "Dépôt principal")
            S.Insert("", "F_DEPOT", 5, "Fermé")
            ' The columns are number, label, customer, collaborator, cashier and depot. Register 1
            ' points at C001, rows 1 and 2, and depot 4. Register 2 points at C999, the unmatched
            ' row 3, a cashier 9 with no row, and depot 5.
            S.Insert("", "F_CAISSE", 1, "Caisse boutique", "C001", 1, 2, 4)
            S.Insert("", "F_CAISSE", 2, "Caisse annexe", "C999", 3, 9, 5)
            S.Connect()

            Dim Caisse = F_Caisse.Read(1)
            Assert.Equal("Caisse boutique", Caisse.CA_Intitule)
            Assert.Equal("Bijouterie Durand", Caisse.CT_Num.CT_Intitule)
            Assert.Equal("Martin", Caisse.CO_No.CO_Nom)
            Assert.Equal("Julie", Caisse.CO_NoCaissier.CO_Prenom)
            Assert.Equal("Dépôt principal", Caisse.DE_No.DE_Intitule)

            ' A customer, collaborator or depot the company does not have (or with no row) gives no link.
            Dim Annexe = F_Caisse.Read(2)
            Assert.Equal("Caisse annexe", Annexe.CA_Intitule)
            Assert.Null(Annexe.CT_Num)
            Assert.Null(Annexe.CO_No)
            Assert.Null(Annexe.CO_NoCaissier)
            Assert.Null(Annexe.DE_No)
            ' Register 3 has no row and still yields an object, with a Nothing label, while
            ' register 0 yields Nothing itself.
            Assert.Null(F_Caisse.Read(3).CA_Intitule)
            Assert.Null(F_Caisse.Read(0))
        End Using
    End Sub

    <Fact>
    Public Sub CustomerBalanceOverdueBucketsPortfolioAndRiskComeFromTheLedger()
        Using C As New Company, S As New SqlCompany(C)
            ' The outstanding limit of 900 and the insurance of 100 feed the risk and overrun
            ' figures checked at the end.
            C.Client.CT_Encours = 900
            C.Client.CT_Assurance = 100
            Dim Entry = Sub(Account As String, Journal As String, Month As Date, Day As Integer, Sens As Integer, Amount As Double, Lettered As Integer, DueDate As Date, Norme As Integer)
                            ' The columns are account, journal, month, day, sense (0 debit, 1
                            ' credit), amount, lettered flag, due date and norm. The entry's date
                            ' is its month plus its day, so 1 July 2024 with day 3 is 3 July.
                            S.Insert("", "F_ECRITUREC", Account, Journal, SqlCompany.D(Month), Day, Sens, Amount, Lettered, SqlCompany.D(DueDate), Norme)
                        End Sub
            S.Insert("", "F_JOURNAUX", "VTE", 1)
            S.Insert("", "F_JOURNAUX", "BQ", 2)
            ' Invoices due now, over one month and over two months back, and one not yet due.
            Entry("C001", "VTE", #6/1/2024#, 10, 0, 400, 0, Now.AddDays(-1), 0)
            Entry("C001", "VTE", #6/1/2024#, 20, 0, 300, 0, Now.AddMonths(-1).AddDays(-1), 0)
            Entry("C001", "VTE", #5/1/2024#, 5, 0, 200, 0, Now.AddMonths(-2).AddDays(-1), 0)
            Entry("C001", "VTE", #7/1/2024#, 3, 0, 100, 0, Now.AddMonths(1), 0)
            ' An unlettered payment of 50, a lettered invoice and payment, an entry of norm 2 and another customer's.
            Entry("C001", "BQ", #7/1/2024#, 15, 1, 50, 0, #7/15/2024#, 0)
            Entry("C001", "VTE", #3/1/2024#, 1, 0, 75, 1, #3/31/2024#, 0)
            Entry("C001", "BQ", #4/1/2024#, 1, 1, 75, 1, #4/1/2024#, 0)
            Entry("C001", "VTE", #8/1/2024#, 1, 0, 999, 0, Now.AddMonths(-3), 2)
            Entry("C002", "VTE", #9/1/2024#, 1, 0, 777, 0, Now.AddMonths(-3), 0)
            ' Priced lines of deliveries (type 3) and of a situation invoice (6) make the portfolio; orders (1) their own.
            For Each Header In {(3, "BL0001", "C001"), (6, "FS0001", "C001"), (1, "BC0001", "C001"), (4, "BL0002", "C001"), (3, "BL0009", "C002")}
                S.Insert("", "F_DOCENTETE (DO_Type, cbDO_Piece, cbDO_Tiers)", Header.Item1, Header.Item2, Header.Item3)
            Next
            For Each Line In {(3, "BL0001", 1, 120.0), (3, "BL0001", 0, 999.0), (6, "FS0001", 1, 80.0), (1, "BC0001", 1, 60.0), (4, "BL0002", 1, 500.0), (3, "BL0009", 1, 333.0), (1, "BL0001", 1, 444.0)}
                S.Insert("", "F_DOCLIGNE", Line.Item1, Line.Item2, Line.Item3, Line.Item4)
            Next
            ' Only C001 rows with flag 0 count toward the 30 in TotalReglement. The 500 row has
            ' flag 1 and the 40 row is C002's.
            S.Insert("", "F_CREGLEMENT", "C001", 30.0, 0)
            S.Insert("", "F_CREGLEMENT", "C001", 500.0, 1)
            S.Insert("", "F_CREGLEMENT", "C002", 40.0, 0)
            S.Insert("", "F_COMPTETNOTE", "C001", "Client fidèle depuis 2010")
            S.Connect()

            Dim Client = F_CompteT_Client.Read(C.Client, True)
            ' 400 + 300 + 200 + 100 - 50; the credit of 50 is charged to the oldest bucket (200).
            Assert.Equal(950.0, Client.SoldeComptable)
            ' The buckets are 400 due within the last month, 300 due one to two months back, and
            ' 200 older less the 50 credit, which is 150. The invoice not yet due gives 100. The
            ' lettered 75 pair, the norm 2 entry and C002's entry count nowhere.
            Assert.Equal(400.0, Client.SoldeEchus1)
            Assert.Equal(300.0, Client.SoldeEchus2)
            Assert.Equal(150.0, Client.SoldeEchus3)
            Assert.Equal(100.0, Client.SoldeNonEchus)
            ' The latest counted invoice is 1 July plus day 3, since the August entry has norm 2.
            ' The payment is 1 July plus day 15.
            Assert.Equal(#7/3/2024#, Client.DerniereFacture)
            Assert.Equal(#7/15/2024#, Client.DernierReglement)
            Assert.Equal(30.0, Client.TotalReglement)
            Assert.Equal(200.0, Client.Portefeuille)
            Assert.Equal(60.0, Client.PortefeuilleCommande)
            ' The real risk is 950 + 200 - 30 - 100 = 1020. The first overrun is 950 - 900 = 50,
            ' and the second adds the portfolio less payments, giving 220.
            Assert.Equal(950.0 + 200 - 30 - 100, Client.RisqueReel)
            Assert.Equal(50.0, Client.DepassementEncours)
            Assert.Equal(950.0 - 900 + 200 - 30, Client.DepassementEncours2)
            Assert.Equal("Client fidèle depuis 2010", Client.CT_Note)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentReadsItsExtraColumnsAndCashRegisterByPieceAndType()
        Using C As New Company, S As New SqlCompany(C)
            CType(C.Cpta.FactoryCollaborateur, BITypeObjectFactory).Add(New BOCollaborateur With {.Nom = "Blanc", .Prenom = "Julie"})
            S.Insert("", "F_COLLABORATEUR", 2, "Blanc", "Julie")
            S.Insert("", "F_CAISSE (CA_No, CA_Intitule)", 1, "Caisse boutique")
            ' The same piece as a posted invoice (type 7) must not be read for the invoice (type 6).
            S.Insert("", "F_DOCENTETE", 7, "FA0001", "FA0001", "C001", "BL0099", "FF-99", "2024-03-30T00:00:00", 0, 0, 99)
            S.Insert("", "F_DOCENTETE", 6, "FA0001", "FA0001", "C001", "BL0007", "FF-12", "2024-03-20T00:00:00", 1, 2, 57)
            S.Connect()

            Dim Document = F_DocEntete.Read(C.Facture)
            Assert.Equal("BL0007", Document.DO_PieceOrig)
            Assert.Equal("FF-12", Document.DO_FactureFrs)
            Assert.Equal("Caisse boutique", Document.CA_No.CA_Intitule)
            Assert.Equal("Blanc", Document.CO_NoCaissier.CO_Nom)
            Assert.Equal(#3/20/2024#, Document.DO_DateExpedition)

            ' A header built from one of its lines reads the same columns.
            SageDatabase.ClearCache()
            Dim FromLine = F_DocEntete.Read(CType(C.Facture.FactoryDocumentLigne.List(1), IBODocumentLigne3))
            Assert.Equal("BL0007", FromLine.DO_PieceOrig)
            Assert.Equal("Caisse boutique", FromLine.CA_No.CA_Intitule)
        End Using
    End Sub

    <Fact>
    Public Sub CompanyOpenedByInitAloneReadsTheDocumentWithWindowsAuthentication()
        Using C As New Company, S As New SqlCompany(C)
            S.Insert("", "F_CAISSE (CA_No, CA_Intitule)", 1, "Caisse boutique")
            S.Insert("", "F_DOCENTETE", 6, "FA0001", "FA0001", "C001", "BL0007", "FF-12", "2024-03-20T00:00:00", 1, 0, 57)
            S.Init()
            Dim Document = F_DocEntete.Read(C.Facture)
            Assert.Equal("BL0007", Document.DO_PieceOrig)
            Assert.Equal("Caisse boutique", Document.CA_No.CA_Intitule)
        End Using
    End Sub

    <Fact>
    Public Sub ArticleLotsAreReadPerDepotWithTheirFreeFields()
        Using C As New Company, S As New SqlCompany(C)
            ' Article1 is followed by lot, and the Annexe depot is added both to the company and
            ' to the article. The article therefore has a first depot and a second one.
            C.Article1.AR_SuiviStock = SuiviStockType.SuiviStockTypeLot
            Dim Annexe As New BODepot3 With {.DE_Intitule = "Annexe", .Stream = C.Cial}
            CType(C.Cial.FactoryDepot, BODepotFactory3).Add(Annexe)
            CType(C.Article1.FactoryArticleDepot, BITypeObjectFactory).Add(New BOArticleDepot3 With {.Article = C.Article1, .Depot = Annexe})
            S.Insert("", "F_DEPOT", 1, "Dépôt principal")
            S.Insert("", "F_DEPOT", 2, "Annexe")
            ' Free fields in CB_Pos order: Origine, then Couleur.
            S.Insert("", "cbSysLibre", "F_LOTSERIE", "Couleur", 9, 2)
            S.Insert("", "cbSysLibre", "F_LOTSERIE", "Origine", 9, 1)
            S.Insert("", "cbSysLibre", "F_ARTICLE", "Marque", 9, 1)
            S.Exec("", "ALTER TABLE F_LOTSERIE ADD COLUMN Origine NVARCHAR")
            S.Exec("", "ALTER TABLE F_LOTSERIE ADD COLUMN Couleur NVARCHAR")
            ' The columns are depot, article, serial, manufacture, expiry, quantity, remaining,
            ' reserved, exhausted flag, complement, Origine and Couleur. The COLLIER row belongs
            ' to another article and must not appear.
            S.Insert("", "F_LOTSERIE", 1, "BAGUE", "L001", "2024-01-10T00:00:00", "2026-01-10T00:00:00", 5.0, 3.0, 1.0, 0, "Or 18 carats", "Suisse", "Jaune")
            S.Insert("", "F_LOTSERIE", 1, "BAGUE", "L002", "1900-01-01T00:00:00", "1900-01-01T00:00:00", 2.0, 0.0, 0.0, 1, "", "Italie", "Rose")
            S.Insert("", "F_LOTSERIE", 2, "BAGUE", "L900", "2024-02-01T00:00:00", "2027-02-01T00:00:00", 1.0, 1.0, 0.0, 0, "", "France", "Blanc")
            S.Insert("", "F_LOTSERIE", 1, "COLLIER", "L777", "2024-02-01T00:00:00", "2027-02-01T00:00:00", 1.0, 1.0, 0.0, 0, "", "", "")
            S.Connect()

            Dim Article = F_Article.Read(C.Article1, True)
            Assert.Equal({"L001", "L002"}, Article.Depots(0).Lots.Select(Function(l) l.LS_NoSerie))
            Assert.Equal({"L900"}, Article.Depots(1).Lots.Select(Function(l) l.LS_NoSerie))
            ' Article.Lots joins the depots' lots in depot order: depot 1's L001 and L002, then
            ' depot 2's L900.
            Assert.Equal({"L001", "L002", "L900"}, Article.Lots.Select(Function(l) l.LS_NoSerie))
            Dim Lot = Article.Lots(0)
            Assert.Equal("Dépôt principal", Lot.DE_No.DE_Intitule)
            Assert.Equal(#1/10/2024#, Lot.LS_Fabrication)
            Assert.Equal(#1/10/2026#, Lot.LS_Peremption)
            Assert.Equal(3.0, Lot.LS_QteRestant)
            Assert.Equal(1.0, Lot.LS_QteRes)
            Assert.Equal("Or 18 carats", Lot.LS_Complement)
            Assert.Equal("Suisse", Lot.InformationsLibres.InfoLibre01)
            Assert.Equal("Jaune", Lot.InformationsLibres.InfoLibre02)
            ' Only two free fields are declared, so the third slot is empty.
            Assert.Equal("", Lot.InformationsLibres.InfoLibre03)
            ' Dates before 1970 are unset; only LS_LotEpuise = 1 means exhausted.
            Assert.Equal(Date.MinValue, Article.Lots(1).LS_Fabrication)
            Assert.True(Article.Lots(1).LS_LotEpuise)
            Assert.False(Lot.LS_LotEpuise)
            Assert.Equal("Annexe", Article.Lots(2).DE_No.DE_Intitule)
            ' An article not followed by lot gets none.
            Assert.Empty(F_Article.Read(C.Article2, True).Lots)
        End Using
    End Sub

    <Fact>
    Public Sub StatusLabelComesFromTheCompanyOrFallsBackToTheBuiltInOne()
        Using C As New Company, S As New SqlCompany(C)
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            ' The built-in label is taken before Connect, while only Init has run, so it can be
            ' compared later.
            Dim BuiltIn As String = Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteDevis, DocumentStatutType.DocumentStatutTypeSaisie)
            ' The columns are row, entry label, confirmed label and to-prepare label. Row 7 of
            ' P_ORGAVEN serves the sales invoice and row 1 the quote. Row 6 of P_ORGAACH serves
            ' the purchase invoice.
            S.Insert("", "P_ORGAVEN", 7, "Facture en saisie", "Facture confirmée", "Facture à comptabiliser")
            S.Insert("", "P_ORGAVEN", 1, "", "Devis confirmé", "Devis accepté")
            S.Insert("", "P_ORGAACH", 6, "Saisie achat", "", "Facture fournisseur validée")
            S.Connect()

            Assert.Equal("Facture en saisie", Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteFacture, DocumentStatutType.DocumentStatutTypeSaisie))
            Assert.Equal("Facture confirmée", Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteFacture, DocumentStatutType.DocumentStatutTypeConfirme))
            Assert.Equal("Facture à comptabiliser", Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteFacture, DocumentStatutType.DocumentStatutTypeAPrepare))
            Assert.Equal("Facture fournisseur validée", Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeAchatFacture, DocumentStatutType.DocumentStatutTypeAPrepare))
            ' An empty label, and a failed query (GetValue's default), fall back to the built-in label.
            Assert.Equal(BuiltIn, Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteDevis, DocumentStatutType.DocumentStatutTypeSaisie))
            ' Dropping the table makes the next query fail, which exercises the fallback on error
            ' rather than on an empty label.
            S.Exec("", "DROP TABLE P_ORGAVEN")
            Assert.Equal(BuiltIn, Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteDevis, DocumentStatutType.DocumentStatutTypeSaisie))
        End Using
    End Sub

End Class

<Collection("Sage")>
Public Class SqlSchemaTests

    ''' <summary>
    ''' Company "Bijou d'Or" has schema s1, "Atelier" none; each file holds its own register 1 and
    ''' ledger entries (s1: an invoice of 2024-07-03 and a payment of 2024-07-15; the plain tables:
    ''' an invoice of 2024-02-02). The s1 file is made by the stand-in when it first sees the row.
    ''' </summary>
    Private Shared Sub Fill(S As SqlCompany)
        ' The companies rows in the cbase file map "Bijou d'Or" to schema s1 and "Atelier" to
        ' none. They are in place before the first Connect.
        S.Insert("cbase", "companies", "Bijou d'Or", "s1")
        S.Insert("cbase", "companies", "Atelier", "")
        S.Connect("Atelier")
        For Each Schema In {"", "s1"}
            S.Insert(Schema, "F_CAISSE (CA_No, CA_Intitule)", 1, If(Schema = "", "Caisse sans schéma", "Caisse du schéma s1"))
            S.Insert(Schema, "F_JOURNAUX", "VTE", 1)
            S.Insert(Schema, "F_JOURNAUX", "BQ", 2)
        Next
        ' The plain tables hold one 10 invoice. In s1 there is a 100 invoice dated 1 July plus day
        ' 3, and a 40 payment dated 1 July plus day 15.
        S.Insert("", "F_ECRITUREC", "C001", "VTE", "2024-02-01T00:00:00", 2, 0, 10.0, 0, "2024-03-01T00:00:00", 0)
        S.Insert("s1", "F_ECRITUREC", "C001", "VTE", "2024-07-01T00:00:00", 3, 0, 100.0, 0, "2024-08-01T00:00:00", 0)
        S.Insert("s1", "F_ECRITUREC", "C001", "BQ", "2024-07-01T00:00:00", 15, 1, 40.0, 0, "2024-07-15T00:00:00", 0)
        S.Insert("s1", "P_ORGAVEN", 7, "Saisie s1", "", "")
    End Sub

    <Fact>
    Public Sub CompanyWithSchemaReadsItsTablesOthersThePlainOnes()
        Using C As New Company, S As New SqlCompany(C)
            Fill(S)
            S.Connect("Bijou d'Or")
            Assert.Equal("Caisse du schéma s1", F_Caisse.Read(1).CA_Intitule)
            Assert.Equal("Saisie s1", Documents.DocumentStatutOMToIntitule(DocumentType.DocumentTypeVenteFacture, DocumentStatutType.DocumentStatutTypeSaisie))
            ' For the s1 company the balance is 100 - 40 = 60, and the latest dates are 3 July and
            ' 15 July, all read from the s1 file only.
            Assert.Equal(60.0, F_CompteT_Client.Read(C.Client, False).SoldeComptable)
            Assert.Equal(#7/15/2024#, F_CompteT_Client.Read(C.Client, False).DernierReglement)
            Assert.Equal(#7/3/2024#, F_CompteT_Client.Read(C.Client, False).DerniereFacture)

            ' Both a company with an empty schema and a name absent from the companies rows fall
            ' back to the plain tables. The register and the balance of 10 come from sage.db.
            For Each Name In {"Atelier", "Inconnue"}
                S.Connect(Name)
                Assert.Equal("Caisse sans schéma", F_Caisse.Read(1).CA_Intitule)
                Assert.Equal(10.0, F_CompteT_Client.Read(C.Client, False).SoldeComptable)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SettingTheCredentialsTwiceKeepsReadingTheSchema()
        Using C As New Company, S As New SqlCompany(C)
            Fill(S)
            S.Connect("Bijou d'Or")
            S.Credentials("Bijou d'Or")
            ' A second SetAzureCredentials for the same company keeps the schema, returned as
            ' "[s1].", and reads still come from the s1 file.
            Assert.Equal("[s1].", ModuleMain.SageSQL.GetSchema())
            Assert.Equal("Caisse du schéma s1", F_Caisse.Read(1).CA_Intitule)
        End Using
    End Sub

End Class
