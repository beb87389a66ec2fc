' Replacement for Codecrete.SwissQRBill.Generator, written for this project: only the members
' that the library (src/Tables/F_DocEntete.vb, property SwissQRBill) calls. The QR code is made
' by QRCoder; the PDF is written here, uncompressed. The QR payload is also kept in the PDF as
' the embedded file "qr-payload.txt" (an uncompressed /Type /EmbeddedFile stream, UTF-8).
Namespace Codecrete.SwissQRBill.Generator

    Public Enum Language
        DE
        EN
        FR
        IT
        RM
    End Enum

    Public Enum GraphicsFormat
        Pdf
    End Enum

    Public Enum OutputSize
        A4PortraitSheet
    End Enum

    Public Class BillFormat
        Public Property Language As Language = Language.EN
        ''' <summary>
        ''' GraphicsFormat and OutputSize are never read in this stub, so Generate always gives a
        ''' one-page A4 PDF, whereas the library renders the chosen graphics format and output size.
        ''' </summary>
        Public Property GraphicsFormat As GraphicsFormat = GraphicsFormat.Pdf
        Public Property OutputSize As OutputSize = OutputSize.A4PortraitSheet
    End Class

    Public Class Address
        Public Property Name As String
        Public Property Street As String
        Public Property HouseNo As String
        Public Property PostalCode As String
        Public Property Town As String
        Public Property CountryCode As String

        Friend Function IsEmpty() As Boolean
            Return {Name, Street, HouseNo, PostalCode, Town, CountryCode}.All(Function(s) String.IsNullOrWhiteSpace(s))
        End Function

        ' Name, town and a two-letter country code are required for a structured (type S) address.
        Friend Sub Validate(role As String)
            If String.IsNullOrWhiteSpace(Name) Then Throw New QRBillValidationException($"{role} name is missing")
            If String.IsNullOrWhiteSpace(Town) Then Throw New QRBillValidationException($"{role} town is missing")
            Dim c As String = If(CountryCode, "").Trim()
            If c = "" Then Throw New QRBillValidationException($"{role} country code is missing")
            If Not (c.Length = 2 AndAlso c.All(Function(ch) Char.IsLetter(ch))) Then Throw New QRBillValidationException($"{role} country code '{CountryCode}' is not a two-letter ISO code")
        End Sub

        Friend Function PayloadLines() As String()
            If IsEmpty() Then Return {"", "", "", "", "", "", ""}
            Return {"S", T(Name), T(Street), T(HouseNo), T(PostalCode), T(Town), T(CountryCode).ToUpperInvariant()}
        End Function

        Friend Function TextLines() As List(Of String)
            Dim lines As New List(Of String) From {T(Name)}
            If T(Street) <> "" Then lines.Add((T(Street) & " " & T(HouseNo)).Trim())
            lines.Add(T(CountryCode).ToUpperInvariant() & " - " & (T(PostalCode) & " " & T(Town)).Trim())
            Return lines
        End Function

        Private Shared Function T(s As String) As String
            Return If(s, "").Trim()
        End Function
    End Class

    Public Class QRBillValidationException
        Inherits Exception
        ''' <summary>
        ''' This stub's exception holds only a message naming the first problem found, whereas the
        ''' library's exception carries a validation result that lists every problem.
        ''' </summary>
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class SwicoBillInformation
        Public Property InvoiceNumber As String
        Public Property InvoiceDate As Date?
        Public Property CustomerReference As String
        Public Property VatRate As Decimal?
        Public Property VatRateDetails As List(Of (Decimal, Decimal))
        Public Property PaymentConditions As List(Of (Decimal, Integer))

        ' Swico S1 syntax: //S1/tag/value/tag/value..., with '\' and '/' inside values escaped by '\'.
        Friend Function Encode() As String
            Dim sb As New StringBuilder("//S1")
            If Not String.IsNullOrEmpty(InvoiceNumber) Then sb.Append("/10/").Append(Escape(InvoiceNumber))
            If InvoiceDate.HasValue Then sb.Append("/11/").Append(InvoiceDate.Value.ToString("yyMMdd", CultureInfo.InvariantCulture))
            If Not String.IsNullOrEmpty(CustomerReference) Then sb.Append("/20/").Append(Escape(CustomerReference))
            If VatRate.HasValue Then
                sb.Append("/32/").Append(Num(VatRate.Value))
            ElseIf VatRateDetails IsNot Nothing AndAlso VatRateDetails.Count > 0 Then
                sb.Append("/32/").Append(String.Join(";", VatRateDetails.Select(Function(v) Num(v.Item1) & ":" & Num(v.Item2))))
            End If
            If PaymentConditions IsNot Nothing AndAlso PaymentConditions.Count > 0 Then
                sb.Append("/40/").Append(String.Join(";", PaymentConditions.Select(Function(p) Num(p.Item1) & ":" & p.Item2.ToString(CultureInfo.InvariantCulture))))
            End If
            Return If(sb.Length = 4, "", sb.ToString())
        End Function

        Private Shared Function Escape(s As String) As String
            Return s.Replace("\", "\\").Replace("/", "\/")
        End Function

        Private Shared Function Num(d As Decimal) As String
            Return d.ToString("0.##########", CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class Bill
        Public Property Account As String
        Public Property Creditor As Address
        Public Property Debtor As Address
        Public Property Amount As Decimal?
        Public Property Currency As String = "CHF"
        Public Property Reference As String
        Public Property UnstructuredMessage As String
        Public Property Format As BillFormat = New BillFormat()
        Friend BillInformation As String = ""

        ' Pads the digits to 26 with leading zeros and appends the mod-10 recursive check digit.
        Public Sub CreateAndSetQRReference(rawReference As String)
            Dim raw As String = Payments.Compact(rawReference)
            If raw = "" OrElse raw.Length > 26 OrElse Not raw.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then
                Throw New ArgumentException($"Invalid QR reference '{rawReference}': 1 to 26 digits expected")
            End If
            raw = raw.PadLeft(26, "0"c)
            Reference = raw & Payments.Mod10Recursive(raw).ToString(CultureInfo.InvariantCulture)
        End Sub

        ' "RF" + two mod-97 check digits + the reference (letters and digits, at most 21).
        Public Sub CreateAndSetCreditorReference(rawReference As String)
            Dim raw As String = Payments.Compact(rawReference).ToUpperInvariant()
            If raw = "" OrElse raw.Length > 21 OrElse Not raw.All(Function(c) (c >= "0"c AndAlso c <= "9"c) OrElse (c >= "A"c AndAlso c <= "Z"c)) Then
                Throw New ArgumentException($"Invalid creditor reference '{rawReference}': 1 to 21 letters or digits expected")
            End If
            Dim check As Integer = 98 - Payments.Mod97(raw & "RF00")
            Reference = "RF" & check.ToString("00", CultureInfo.InvariantCulture) & raw
        End Sub

        Public Sub SetSwicoBillInformation(billInformation As SwicoBillInformation)
            Me.BillInformation = If(billInformation Is Nothing, "", billInformation.Encode())
        End Sub
    End Class

    Public NotInheritable Class Payments
        Private Sub New()
        End Sub

        Public Shared Function IsValidIban(iban As String) As Boolean
            Dim s As String = Compact(iban).ToUpperInvariant()
            If s.Length < 5 OrElse s.Length > 34 Then Return False
            If Not (Char.IsLetter(s(0)) AndAlso Char.IsLetter(s(1)) AndAlso Char.IsDigit(s(2)) AndAlso Char.IsDigit(s(3))) Then Return False
            If Not s.All(Function(c) (c >= "0"c AndAlso c <= "9"c) OrElse (c >= "A"c AndAlso c <= "Z"c)) Then Return False
            Return Mod97(s.Substring(4) & s.Substring(0, 4)) = 1
        End Function

        ' A QR-IBAN is a Swiss or Liechtenstein IBAN whose QR-IID (positions 5 to 9) is 30000 to 31999.
        Public Shared Function IsQrIban(iban As String) As Boolean
            Dim s As String = Compact(iban).ToUpperInvariant()
            If s.Length < 9 OrElse Not (s.StartsWith("CH") OrElse s.StartsWith("LI")) Then Return False
            Dim iid As Integer
            If Not Integer.TryParse(s.Substring(4, 5), NumberStyles.None, CultureInfo.InvariantCulture, iid) Then Return False
            Return iid >= 30000 AndAlso iid <= 31999
        End Function

        Public Shared Function IsValidQrReference(reference As String) As Boolean
            Dim s As String = Compact(reference)
            If s.Length <> 27 OrElse Not s.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return False
            Return Mod10Recursive(s.Substring(0, 26)) = AscW(s(26)) - AscW("0"c)
        End Function

        Public Shared Function IsValidIso11649Reference(reference As String) As Boolean
            Dim s As String = Compact(reference).ToUpperInvariant()
            If s.Length < 5 OrElse s.Length > 25 OrElse Not s.StartsWith("RF") Then Return False
            If Not (Char.IsDigit(s(2)) AndAlso Char.IsDigit(s(3))) Then Return False
            If Not s.All(Function(c) (c >= "0"c AndAlso c <= "9"c) OrElse (c >= "A"c AndAlso c <= "Z"c)) Then Return False
            Return Mod97(s.Substring(4) & s.Substring(0, 4)) = 1
        End Function

        Friend Shared Function Compact(s As String) As String
            Return New String(If(s, "").Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray())
        End Function

        ' Letters count as 10 (A) to 35 (Z), as in ISO 13616 and ISO 11649.
        Friend Shared Function Mod97(s As String) As Integer
            Dim r As Integer = 0
            For Each c As Char In s
                Dim v As Integer = If(Char.IsDigit(c), AscW(c) - AscW("0"c), AscW(c) - AscW("A"c) + 10)
                r = If(v >= 10, (r * 100 + v) Mod 97, (r * 10 + v) Mod 97)
            Next
            Return r
        End Function

        Friend Shared Function Mod10Recursive(digits As String) As Integer
            Dim table As Integer() = {0, 9, 4, 6, 8, 2, 7, 1, 3, 5}
            Dim carry As Integer = 0
            For Each c As Char In digits
                carry = table((carry + AscW(c) - AscW("0"c)) Mod 10)
            Next
            Return (10 - carry) Mod 10
        End Function
    End Class

    Public NotInheritable Class QRBill
        Private Sub New()
        End Sub

        ' Validates the bill and returns a one-page A4 portrait PDF with the payment slip.
        Public Shared Function Generate(bill As Bill) As Byte()
            Dim payload As String = BuildPayload(bill)
            Dim matrix = New QRCoder.QRCodeGenerator().CreateQrCode(payload, QRCoder.QRCodeGenerator.ECCLevel.M, True).ModuleMatrix
            Return Pdf.Write(bill, payload, matrix)
        End Function

        Friend Shared Function BuildPayload(bill As Bill) As String
            If bill Is Nothing Then Throw New ArgumentNullException(NameOf(bill))
            Dim account As String = Payments.Compact(bill.Account).ToUpperInvariant()
            If Not Payments.IsValidIban(account) Then Throw New QRBillValidationException($"Account '{bill.Account}' is not a valid IBAN")
            If Not (account.StartsWith("CH") OrElse account.StartsWith("LI")) Then Throw New QRBillValidationException($"Account '{bill.Account}' is not a Swiss or Liechtenstein IBAN")
            If bill.Creditor Is Nothing Then Throw New QRBillValidationException("Creditor is missing")
            bill.Creditor.Validate("Creditor")
            If bill.Debtor IsNot Nothing AndAlso Not bill.Debtor.IsEmpty() Then bill.Debtor.Validate("Debtor")

            Dim amount As String = ""
            If bill.Amount.HasValue Then
                Dim a As Decimal = Math.Round(bill.Amount.Value, 2, MidpointRounding.AwayFromZero)
                If a < 0.01D OrElse a > 999999999.99D Then Throw New QRBillValidationException($"Amount {bill.Amount.Value.ToString(CultureInfo.InvariantCulture)} is out of range (0.01 to 999999999.99)")
                amount = a.ToString("0.00", CultureInfo.InvariantCulture)
            End If
            Dim currency As String = If(bill.Currency, "").Trim().ToUpperInvariant()
            If currency <> "CHF" AndAlso currency <> "EUR" Then Throw New QRBillValidationException($"Currency '{bill.Currency}' is not CHF or EUR")

            Dim reference As String = Payments.Compact(bill.Reference).ToUpperInvariant()
            Dim refType As String
            If Payments.IsQrIban(account) Then
                If reference = "" Then Throw New QRBillValidationException("A QR-IBAN requires a QR reference")
                If Not Payments.IsValidQrReference(reference) Then Throw New QRBillValidationException($"Reference '{bill.Reference}' is not a valid QR reference")
                refType = "QRR"
            ElseIf reference = "" Then
                refType = "NON"
            ElseIf Payments.IsValidQrReference(reference) Then
                Throw New QRBillValidationException("A QR reference requires a QR-IBAN; an ordinary IBAN takes a creditor reference (RF) or none")
            ElseIf Payments.IsValidIso11649Reference(reference) Then
                refType = "SCOR"
            Else
                Throw New QRBillValidationException($"Reference '{bill.Reference}' is not a valid creditor reference (ISO 11649)")
            End If

            Dim message As String = If(bill.UnstructuredMessage, "").Trim()
            If message.Length + bill.BillInformation.Length > 140 Then Throw New QRBillValidationException("Unstructured message and bill information together exceed 140 characters")

            Dim debtor As Address = If(bill.Debtor, New Address())
            Dim lines As New List(Of String) From {"SPC", "0200", "1", account}
            lines.AddRange(bill.Creditor.PayloadLines())
            lines.AddRange({"", "", "", "", "", "", ""}) ' ultimate creditor (reserved, empty)
            lines.AddRange({amount, currency})
            lines.AddRange(debtor.PayloadLines())
            lines.AddRange({refType, reference, message, "EPD"})
            If bill.BillInformation <> "" Then lines.Add(bill.BillInformation)
            Return String.Join(vbLf, lines)
        End Function
    End Class

    ' Minimal uncompressed PDF: one A4 page (595 x 842 pt) with the payment slip in its lower 105 mm.
    Friend NotInheritable Class Pdf
        Private Sub New()
        End Sub

        Private Const MM As Double = 72 / 25.4

        ' Title, account/payable to, reference, additional information, payable by, currency, amount, receipt.
        Private Shared ReadOnly Labels As New Dictionary(Of Language, String()) From {
            {Language.DE, {"Zahlteil", "Konto / Zahlbar an", "Referenz", "Zusätzliche Informationen", "Zahlbar durch", "Währung", "Betrag", "Empfangsschein"}},
            {Language.EN, {"Payment part", "Account / Payable to", "Reference", "Additional information", "Payable by", "Currency", "Amount", "Receipt"}},
            {Language.FR, {"Section paiement", "Compte / Payable à", "Référence", "Informations supplémentaires", "Payable par", "Monnaie", "Montant", "Récépissé"}},
            {Language.IT, {"Sezione pagamento", "Conto / Pagabile a", "Riferimento", "Informazioni supplementari", "Pagabile da", "Valuta", "Importo", "Ricevuta"}},
            {Language.RM, {"Part da pajament", "Conto / Da pajar a", "Referenza", "Infurmaziuns supplementaras", "Da pajar da", "Valuta", "Import", "Quittanza"}}}

        Friend Shared Function Write(bill As Bill, payload As String, matrix As List(Of BitArray)) As Byte()
            Dim f As String() = payload.Split(ControlChars.Lf)
            Dim lab As String() = Labels(If(bill.Format Is Nothing, Language.EN, bill.Format.Language))
            Dim c As New StringBuilder()

            ' Separation lines: above the slip and between receipt and payment part.
            c.AppendLine($"0.5 w {P(0)} {P(105 * MM)} m {P(595)} {P(105 * MM)} l S {P(62 * MM)} 0 m {P(62 * MM)} {P(105 * MM)} l S")

            ' QR code, 46 x 46 mm without its quiet zone (the matrix's 4 blank modules a side lie
            ' outside it), one filled rectangle per dark module.
            Dim n As Integer = matrix.Count
            Dim unit As Double = 46 * MM / (n - 8)
            Dim x0 As Double = 67 * MM, y0 As Double = (105 - 17 - 46) * MM
            c.AppendLine("0 g")
            For r As Integer = 0 To n - 1
                For col As Integer = 0 To n - 1
                    If matrix(r)(col) Then c.AppendLine($"{P(x0 + (col - 4) * unit)} {P(y0 + (n - 5 - r) * unit)} {P(unit)} {P(unit)} re f")
                Next
            Next
            ' Swiss cross in the centre (7 x 7 mm): black square, white border, white cross.
            Dim cx As Double = x0 + 23 * MM, cy As Double = y0 + 23 * MM
            c.AppendLine($"1 g {P(cx - 3.5 * MM)} {P(cy - 3.5 * MM)} {P(7 * MM)} {P(7 * MM)} re f")
            c.AppendLine($"0 g {P(cx - 3.0 * MM)} {P(cy - 3.0 * MM)} {P(6 * MM)} {P(6 * MM)} re f")
            c.AppendLine($"1 g {P(cx - 0.6 * MM)} {P(cy - 2.0 * MM)} {P(1.2 * MM)} {P(4 * MM)} re f {P(cx - 2.0 * MM)} {P(cy - 0.6 * MM)} {P(4 * MM)} {P(1.2 * MM)} re f 0 g")

            Dim creditor As List(Of String) = bill.Creditor.TextLines()
            Dim debtor As List(Of String) = If(bill.Debtor Is Nothing OrElse bill.Debtor.IsEmpty(), Nothing, bill.Debtor.TextLines())
            Dim account As String = Group(f(3), 4, 4)
            Dim reference As String = If(f(27) = "QRR", Group(f(28), 2, 5), Group(f(28), 4, 4))
            Dim amount As String = If(f(18) = "", "", Decimal.Parse(f(18), CultureInfo.InvariantCulture).ToString("#,##0.00", CultureInfo.InvariantCulture).Replace(",", " "))

            ' Receipt (left, 62 mm wide).
            Dim y As Double = 105 * MM - 5 * MM - 11
            Txt(c, "F2", 11, 5 * MM, y, lab(7)) : y -= 20
            y = Block(c, 5 * MM, y, 6, 8, lab(1), {account}.Concat(creditor))
            If f(28) <> "" Then y = Block(c, 5 * MM, y, 6, 8, lab(2), {reference})
            ' Without a debtor this stub draws nothing here, and an empty amount leaves only its
            ' heading, whereas the library draws a blank field with corner marks in both places
            ' and heads the debtor field for a handwritten name and address.
            If debtor IsNot Nothing Then Block(c, 5 * MM, y, 6, 8, lab(4), debtor)
            ' The receipt in this stub has no acceptance point label, which the library prints at
            ' the receipt's lower right.
            Txt(c, "F2", 6, 5 * MM, 37 * MM, lab(5)) : Txt(c, "F2", 6, 17 * MM, 37 * MM, lab(6))
            Txt(c, "F1", 8, 5 * MM, 37 * MM - 10, f(19)) : Txt(c, "F1", 8, 17 * MM, 37 * MM - 10, amount)

            ' Payment part (right): title, QR code, currency/amount, then the text column.
            Txt(c, "F2", 11, 67 * MM, 105 * MM - 5 * MM - 11, lab(0))
            Txt(c, "F2", 8, 67 * MM, 37 * MM, lab(5)) : Txt(c, "F2", 8, 80 * MM, 37 * MM, lab(6))
            Txt(c, "F1", 10, 67 * MM, 37 * MM - 12, f(19)) : Txt(c, "F1", 10, 80 * MM, 37 * MM - 12, amount)
            y = 105 * MM - 5 * MM - 8
            y = Block(c, 118 * MM, y, 8, 10, lab(1), {account}.Concat(creditor))
            If f(28) <> "" Then y = Block(c, 118 * MM, y, 8, 10, lab(2), {reference})
            Dim info As New List(Of String)
            If f(29) <> "" Then info.Add(f(29))
            If f.Length > 31 Then info.Add(f(31))
            If info.Count > 0 Then y = Block(c, 118 * MM, y, 8, 10, lab(3), info)
            If debtor IsNot Nothing Then Block(c, 118 * MM, y, 8, 10, lab(4), debtor)

            Dim content As Byte() = Encoding.GetEncoding("ISO-8859-1").GetBytes(c.ToString())
            Dim data As Byte() = New UTF8Encoding(False).GetBytes(payload)
            Dim objects As New List(Of Byte()) From {
                A("<< /Type /Catalog /Pages 2 0 R /Names << /EmbeddedFiles << /Names [(qr-payload.txt) 7 0 R] >> >> >>"),
                A("<< /Type /Pages /Kids [3 0 R] /Count 1 >>"),
                A("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R /F2 5 0 R >> >> /Contents 6 0 R >>"),
                A("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"),
                A("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>"),
                StreamObject("", content),
                A("<< /Type /Filespec /F (qr-payload.txt) /UF (qr-payload.txt) /EF << /F 8 0 R >> >>"),
                StreamObject("/Type /EmbeddedFile /Subtype /text#2Fplain ", data)}

            Dim ms As New IO.MemoryStream()
            Dim put = Sub(b As Byte()) ms.Write(b, 0, b.Length)
            put(A("%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf))
            Dim offsets As New List(Of Long)
            For i As Integer = 0 To objects.Count - 1
                offsets.Add(ms.Position)
                put(A($"{i + 1} 0 obj" & vbLf))
                put(objects(i))
                put(A(vbLf & "endobj" & vbLf))
            Next
            Dim xref As Long = ms.Position
            Dim sb As New StringBuilder($"xref{vbLf}0 {objects.Count + 1}{vbLf}0000000000 65535 f{vbCr}{vbLf}")
            For Each o As Long In offsets
                sb.Append(o.ToString("0000000000", CultureInfo.InvariantCulture)).Append(" 00000 n").Append(vbCr).Append(vbLf)
            Next
            sb.Append($"trailer{vbLf}<< /Size {objects.Count + 1} /Root 1 0 R >>{vbLf}startxref{vbLf}{xref}{vbLf}%%EOF{vbLf}")
            put(A(sb.ToString()))
            Return ms.ToArray()
        End Function

        ' A heading and its lines; returns the y below the block.
        Private Shared Function Block(c As StringBuilder, x As Double, y As Double, headSize As Double, size As Double, heading As String, lines As IEnumerable(Of String)) As Double
            Txt(c, "F2", headSize, x, y, heading)
            y -= size + 1
            For Each l As String In lines
                Txt(c, "F1", size, x, y, l)
                y -= size + 1
            Next
            Return y - size / 2
        End Function

        Private Shared Sub Txt(c As StringBuilder, font As String, size As Double, x As Double, y As Double, s As String)
            Dim e As String = If(s, "").Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbCr, " ").Replace(vbLf, " ")
            c.AppendLine($"BT /{font} {P(size)} Tf {P(x)} {P(y)} Td ({e}) Tj ET")
        End Sub

        Private Shared Function Group(s As String, first As Integer, size As Integer) As String
            If s.Length <= first Then Return s
            Dim parts As New List(Of String) From {s.Substring(0, first)}
            For i As Integer = first To s.Length - 1 Step size
                parts.Add(s.Substring(i, Math.Min(size, s.Length - i)))
            Next
            Return String.Join(" ", parts)
        End Function

        Private Shared Function StreamObject(dict As String, data As Byte()) As Byte()
            Dim ms As New IO.MemoryStream()
            Dim head As Byte() = A($"<< {dict}/Length {data.Length} >>{vbLf}stream{vbLf}")
            Dim tail As Byte() = A(vbLf & "endstream")
            ms.Write(head, 0, head.Length) : ms.Write(data, 0, data.Length) : ms.Write(tail, 0, tail.Length)
            Return ms.ToArray()
        End Function

        Private Shared Function A(s As String) As Byte()
            Return Encoding.GetEncoding("ISO-8859-1").GetBytes(s)
        End Function

        Private Shared Function P(v As Double) As String
            Return v.ToString("0.###", CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
