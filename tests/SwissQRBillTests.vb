Imports FenvaRio.Sage.ObjetsMetiers
Imports FenvaRio.Sage.ObjetsMetiers.Tables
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
    ''' Fields. With a Schema, the rows go into that schema of company "Bijou d'Or".
    ''' </summary>
    Private Shared Function MakeBill(C As Company, Fields As Dictionary(Of String, String), Optional Schema As String = "", Optional IgnoreValorisation As Boolean = False) As Byte()
        Dim Dossier = CType(C.Cpta.FactoryDossier.List(1), BPDossier2)
        Dossier.Adresse = New Adresse With {.Adresse = "Rue du Rhône", .Complement = "12", .CodePostal = "1204", .Ville = "Genève", .Pays = "Suisse"}
        CType(C.Cpta.FactoryPays, BITypeObjectFactory).Add(New BOPays With {.Intitule = "France", .CodeISO2 = "FR"})
        CType(C.Cpta.FactoryPays, BITypeObjectFactory).Add(New BOPays With {.Intitule = "Suisse", .CodeISO2 = "CH"})
        C.Client.Adresse = New Adresse With {.Adresse = "Rue du Marché", .Complement = "5", .CodePostal = "1201", .Ville = "Genève", .Pays = "SUISSE"}
        For Each Field In Fields
            C.Client.InfoLibre(Field.Key) = Field.Value
        Next
        CType(C.Facture.FactoryDocumentEcheance.List(1), BODocumentEcheance3).DR_Equil = True

        Using S As New SqlCompany(C)
            If Schema <> "" Then
                S.Insert("cbase", "companies", "Bijou d'Or", Schema)
                S.Connect()
            End If
            S.Insert(Schema, "F_EBANQUE (EB_Abrege, EB_Compte, EB_IBAN, EB_Struct)", "QIBAN", "", QrIban, 0)
            S.Insert(Schema, "F_EBANQUE (EB_Abrege, EB_Compte, EB_IBAN, EB_Struct)", "UBS", Iban, "", 3)
            S.Insert(Schema, "F_EBANQUE (EB_Abrege, EB_Compte, EB_IBAN, EB_Struct)", "FAUX", "", "CH0000000000000000000", 0)
            S.Insert(Schema, "P_DOSSIER", 2)
            S.Insert(Schema, "P_DEVISE", 2, "CHF")
            S.Insert(Schema, "P_DEVISE", 3, "EUR")
            S.Insert(Schema, "F_DOCENTETE (DO_Type, DO_Piece, cbDO_Piece, cbDO_Tiers, cbMarq)", 6, "FA0001", "FA0001", "C001", 57)
            S.Connect(If(Schema = "", "BIJOU", "Bijou d'Or"))
            SageDatabase.setSwissQRCodeConfiguration(New SwissQRCodeConfiguration With {
                .DefaultBankCode = "QIBAN", .DefaultLanguage = "DE",
                .CustomerBankCodeCustomFieldName = "Banque", .CustomerLanguageCustomFieldName = "Langue",
                .DocumentUnstructuredMessageCustomFieldName = "Commentaire",
                .DocumentReferenceQRField = "DO_Piece + DO_Date + cbMarq", .DocumentReferenceRFField = "DO_Piece + DO_Tiers",
                .DocumentReferenceSaveToFieldName = "RefQR"})
            Try
                Return F_DocEntete.Read(C.Facture, IgnoreValorisation).SwissQRBill
            Finally
                SageDatabase.setSwissQRCodeConfiguration(New SwissQRCodeConfiguration)
            End Try
        End Using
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
        ' A company whose tables stand in a schema reads its bank, dossier and currency there.
        Using C As New Company
            Assert.Contains(Lines(QrIban, Creditor, "242.00", "CHF"), Payload(MakeBill(C, New Dictionary(Of String, String), "s1")))
        End Using
    End Sub

    <Fact>
    Public Sub CustomerBankWithOrdinaryIbanGetsCreditorReference()
        Using C As New Company
            C.Facture.Devise = New BPDevise2 With {.D_CodeISO = "EUR"}
            ' The paying third party is the debtor.
            C.Facture.TiersPayeur = New BOClient3 With {.CT_Num = "C900", .CT_Intitule = "Durand Holding", .Adresse = New Adresse With {.Adresse = "Place Neuve", .Complement = "1", .CodePostal = "1204", .Ville = "Genève", .Pays = "Suisse"}}
            Dim Pdf As Byte() = MakeBill(C, New Dictionary(Of String, String) From {{"Banque", "UBS"}, {"Langue", "IT"}})
            ' RF + ISO 11649 check digits of FA0001C001 (piece and customer).
            Const Reference As String = "RF96FA0001C001"
            Assert.Equal(Lines("SPC", "0200", "1", Iban, Creditor, "242.00", "EUR", Lines("S", "Durand Holding", "Place Neuve", "1", "1204", "Genève", "CH"), "SCOR", Reference, "Livraison urgente", "EPD", Swico), Payload(Pdf))
            Assert.Contains("(Sezione pagamento)", Text.Encoding.GetEncoding("ISO-8859-1").GetString(Pdf))
            Assert.Equal(Reference, C.Facture.InfoLibre("RefQR"))
        End Using
    End Sub

    <Fact>
    Public Sub InvalidIbanGivesPngPictureOfTheError()
        Dim PngSignature As Byte() = {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}
        Using C As New Company
            Dim Picture As Byte() = MakeBill(C, New Dictionary(Of String, String) From {{"Banque", "FAUX"}})
            Assert.Equal(PngSignature, Picture.Take(PngSignature.Length).ToArray())
            Assert.Throws(Of KeyNotFoundException)(Function() C.Facture.InfoLibre("RefQR"))
        End Using
        ' A header read without its valuation has no amount to bill.
        Using C As New Company
            Assert.Equal(PngSignature, MakeBill(C, New Dictionary(Of String, String), IgnoreValorisation:=True).Take(PngSignature.Length).ToArray())
        End Using
    End Sub

End Class
