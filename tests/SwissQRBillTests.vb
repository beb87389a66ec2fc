Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
Imports Mono.Data.Sqlite
Imports Objets100cLib
Imports Sage100c

''' <summary>
''' The Swiss QR bill of a sales invoice, with the bank rows in the stand-in SQL Server. The bill's
''' payload is read back from the PDF's embedded file qr-payload.txt.
''' </summary>
<Collection("Sage")>
Public Class SwissQRBillTests

    Private Const QrIban As String = "CH4431999123000889012"
    Private Const Iban As String = "CH9300762011623852957"

    ''' <summary>
    ''' Gives the dossier and the customer an address in "Suisse" (the customer's written in other
    ''' case), puts the bank rows, the accounting currency and the invoice's cbMarq (57) into the
    ''' stand-in SQL Server, configures the bill and reads it. The customer's free fields come from
    ''' Fields.
    ''' </summary>
    Private Shared Function MakeBill(C As Company, Fields As Dictionary(Of String, String)) As Byte()
        Dim Dossier = CType(C.Cpta.FactoryDossier.List(1), BPDossier2)
        Dossier.Adresse = New Adresse With {.Adresse = "Rue du Rhône", .Complement = "12", .CodePostal = "1204", .Ville = "Genève", .Pays = "Suisse"}
        CType(C.Cpta.FactoryPays, BITypeObjectFactory).Add(New BOPays With {.Intitule = "France", .CodeISO2 = "FR"})
        CType(C.Cpta.FactoryPays, BITypeObjectFactory).Add(New BOPays With {.Intitule = "Suisse", .CodeISO2 = "CH"})
        C.Client.Adresse = New Adresse With {.Adresse = "Rue du Marché", .Complement = "5", .CodePostal = "1201", .Ville = "Genève", .Pays = "SUISSE"}
        For Each Field In Fields
            C.Client.InfoLibre(Field.Key) = Field.Value
        Next
        CType(C.Facture.FactoryDocumentEcheance.List(1), BODocumentEcheance3).DR_Equil = True

        Dim SqliteFile As String = Path.Combine(C.Folder, "sage.db")
        Dim Server As New SqlServer.SqlServerStandIn(0, SqliteFile)
        Server.Start()
        Try
            Using Connection As New SqliteConnection("Data Source=" & SqliteFile)
                Connection.Open()
                For Each Row In {New Object() {"QIBAN", "", QrIban, 0}, New Object() {"UBS", Iban, "", 3}, New Object() {"FAUX", "", "CH0000000000000000000", 0}}
                    Using Command As New SqliteCommand("INSERT INTO F_EBANQUE (EB_Abrege, EB_Compte, EB_IBAN, EB_Struct) VALUES (@a, @c, @i, @s)", Connection)
                        Command.Parameters.AddWithValue("@a", Row(0))
                        Command.Parameters.AddWithValue("@c", Row(1))
                        Command.Parameters.AddWithValue("@i", Row(2))
                        Command.Parameters.AddWithValue("@s", Row(3))
                        Command.ExecuteNonQuery()
                    End Using
                Next
                Using Command As New SqliteCommand("INSERT INTO P_DOSSIER (N_DeviseCompte) VALUES (@n); INSERT INTO P_DEVISE (cbIndice, D_CodeISO) VALUES (@n, @iso), (@n + 1, @other); " &
                                                   "INSERT INTO F_DOCENTETE (DO_Type, DO_Piece, cbDO_Piece, cbDO_Tiers, cbMarq) VALUES (@t, @p, @p, @tiers, @m)", Connection)
                    Command.Parameters.AddWithValue("@n", 2)
                    Command.Parameters.AddWithValue("@iso", "CHF")
                    Command.Parameters.AddWithValue("@other", "EUR")
                    Command.Parameters.AddWithValue("@t", 6)
                    Command.Parameters.AddWithValue("@p", "FA0001")
                    Command.Parameters.AddWithValue("@tiers", "C001")
                    Command.Parameters.AddWithValue("@m", 57)
                    Command.ExecuteNonQuery()
                End Using
            End Using

            C.Cial.DatabaseInfo.DatabaseType = DatabaseType.DatabaseTypeSqlServer
            SageDatabase.Init(CType(C.Cial, BSCIALApplication100c))
            SageDatabase.SetAzureCredentials("127.0.0.1," & Server.Port, "BIJOU", "BIJOU", "sa", "pw")
            SageDatabase.setSwissQRCodeConfiguration(New SwissQRCodeConfiguration With {
                .DefaultBankCode = "QIBAN", .DefaultLanguage = "DE",
                .CustomerBankCodeCustomFieldName = "Banque", .CustomerLanguageCustomFieldName = "Langue",
                .DocumentUnstructuredMessageCustomFieldName = "Commentaire",
                .DocumentReferenceQRField = "DO_Piece + DO_Date + cbMarq", .DocumentReferenceRFField = "DO_Piece + DO_Tiers",
                .DocumentReferenceSaveToFieldName = "RefQR"})
            Return F_DocEntete.Read(C.Facture).SwissQRBill
        Finally
            Server.Stop()
            SageDatabase.setSwissQRCodeConfiguration(New SwissQRCodeConfiguration)
        End Try
    End Function

    ''' <summary>The content of the embedded file: the stream after /Type /EmbeddedFile, /Length bytes.</summary>
    Private Shared Function Payload(Pdf As Byte()) As String
        Dim Content As String = Text.Encoding.GetEncoding("ISO-8859-1").GetString(Pdf)
        Assert.StartsWith("%PDF-", Content)
        Dim At As Integer = Content.IndexOf("/Type /EmbeddedFile")
        Assert.True(At > 0, "no embedded file")
        Dim Length As Integer = CInt(Content.Substring(At).Split({"/Length "}, 2, StringSplitOptions.None)(1).Split(" "c, ">"c)(0))
        Dim Start As Integer = Content.IndexOf("stream", At) + "stream".Length
        If Content(Start) = vbCr Then Start += 1
        Start += 1
        Return New Text.UTF8Encoding(False).GetString(Pdf, Start, Length)
    End Function

    Private Shared Function Lines(ParamArray Parts As String()) As String
        Return String.Join(vbLf, Parts)
    End Function

    Private Shared ReadOnly Creditor As String = Lines("S", "Bijou SA", "Rue du Rhône", "12", "1204", "Genève", "CH", "", "", "", "", "", "", "")
    Private Shared ReadOnly Debtor As String = Lines("S", "Bijouterie Durand", "Rue du Marché", "5", "1201", "Genève", "CH")
    ' Invoice FA0001 of 2024-03-15, customer reference CMD-42, VAT 20 % and 1 % on 200, due in 31 days.
    Private Const Swico As String = "//S1/10/FA0001/11/240315/20/CMD-42/32/20:200;1:200/40/0:31"

    <Fact>
    Public Sub QrIbanGetsQrReferenceSavedIntoTheDocument()
        Using C As New Company
            Dim Pdf As Byte() = MakeBill(C, New Dictionary(Of String, String))
            ' FA0001 + 20240315 + 57 keeps its digits 00012024031557, padded to 26, check digit 9.
            Const Reference As String = "000000000000000120240315579"
            Assert.Equal(Lines("SPC", "0200", "1", QrIban, Creditor, "242.00", "CHF", Debtor, "QRR", Reference, "Livraison urgente", "EPD", Swico), Payload(Pdf))
            Assert.Contains("(Zahlteil)", Text.Encoding.GetEncoding("ISO-8859-1").GetString(Pdf))
            Assert.Equal(Reference, C.Facture.InfoLibre("RefQR"))
        End Using
    End Sub

    <Fact>
    Public Sub CustomerBankWithOrdinaryIbanGetsCreditorReference()
        Using C As New Company
            C.Facture.Devise = New BPDevise2 With {.D_CodeISO = "EUR"}
            Dim Pdf As Byte() = MakeBill(C, New Dictionary(Of String, String) From {{"Banque", "UBS"}, {"Langue", "IT"}})
            ' RF + ISO 11649 check digits of FA0001C001 (piece and customer).
            Const Reference As String = "RF96FA0001C001"
            Assert.Equal(Lines("SPC", "0200", "1", Iban, Creditor, "242.00", "EUR", Debtor, "SCOR", Reference, "Livraison urgente", "EPD", Swico), Payload(Pdf))
            Assert.Contains("(Sezione pagamento)", Text.Encoding.GetEncoding("ISO-8859-1").GetString(Pdf))
            Assert.Equal(Reference, C.Facture.InfoLibre("RefQR"))
        End Using
    End Sub

    <Fact>
    Public Sub InvalidIbanGivesPngPictureOfTheError()
        Using C As New Company
            Dim Picture As Byte() = MakeBill(C, New Dictionary(Of String, String) From {{"Banque", "FAUX"}})
            Assert.Equal(New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}, Picture.Take(8).ToArray())
            Assert.Throws(Of KeyNotFoundException)(Function() C.Facture.InfoLibre("RefQR"))
        End Using
    End Sub

End Class
