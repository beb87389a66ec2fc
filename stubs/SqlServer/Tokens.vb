' Stands in for SQL Server: writes the TDS 7.4 tokens of one server reply (little-endian fields,
' text as UCS-2).
Friend Class Tokens

    ' Column types: the INTN lengths, then FLTN, DATETIMN and NVARCHAR.
    Public Const SmallInt As Byte = 2, Int As Byte = 4, BigInt As Byte = 8
    Public Const Float As Byte = &H6D, DateTime As Byte = &H6F, NVarChar As Byte = &HE7

    Private ReadOnly _m As New MemoryStream
    Private ReadOnly _w As New BinaryWriter(_m)

    Public Function ToArray() As Byte()
        Return _m.ToArray()
    End Function

    ' Pre-login answer: version 11.0, encryption not supported, instance ok, no MARS.
    Public Sub PreLogin()
        _w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                             11, 0, 0, 0, 0, 0, 2, 0, 0})
    End Sub

    Public Sub EnvDatabase(name As String)
        _w.Write(CByte(&HE3))
        _w.Write(CUShort(3 + 2 * name.Length))
        _w.Write(CByte(1))
        BVarChar(name)
        _w.Write(CByte(0))
    End Sub

    Public Sub LoginAck()
        Const prog = "SqlServer stand-in"
        _w.Write(CByte(&HAD))
        _w.Write(CUShort(1 + 4 + 1 + 2 * prog.Length + 4))
        _w.Write(New Byte() {1, &H74, 0, 0, 4}) ' SQL_TSQL, TDS 7.4 (high byte first)
        BVarChar(prog)
        _w.Write(New Byte() {11, 0, 0, 0})
    End Sub

    Public Sub Done(status As Integer, command As Integer, count As Long)
        _w.Write(CByte(&HFD))
        _w.Write(CUShort(status))
        _w.Write(CUShort(command))
        _w.Write(count)
    End Sub

    ' Class 16, so SqlClient throws a SqlException with this message.
    Public Sub ErrorToken(message As String)
        _w.Write(CByte(&HAA))
        _w.Write(CUShort(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 1 + 4))
        _w.Write(50000)
        _w.Write(New Byte() {1, 16})
        _w.Write(CUShort(message.Length))
        _w.Write(Encoding.Unicode.GetBytes(message))
        _w.Write(New Byte() {0, 0})
        _w.Write(1)
    End Sub

    Public Sub ColMetadata(names As String(), types As Byte())
        _w.Write(CByte(&H81))
        _w.Write(CUShort(names.Length))
        For i = 0 To names.Length - 1
            _w.Write(0) ' user type
            _w.Write(CUShort(1)) ' nullable
            Select Case types(i)
                Case SmallInt, Int, BigInt : _w.Write(New Byte() {&H26, types(i)})
                Case Float, DateTime : _w.Write(New Byte() {types(i), 8})
                ' Every text column is declared here as nvarchar of 8000 bytes with one fixed
                ' collation, whereas SQL Server describes each column with its own declared length
                ' and collation.
                Case Else : _w.Write(New Byte() {NVarChar, &H40, &H1F, &H9, &H4, &HD0, &H0, &H34}) ' 8000 bytes, Latin1_General CI_AS
            End Select
            BVarChar(names(i))
        Next
    End Sub

    Public Sub Row(types As Byte(), values As Object())
        _w.Write(CByte(&HD1))
        For i = 0 To types.Length - 1
            Dim v = values(i)
            If v Is Nothing OrElse IsDBNull(v) Then
                If types(i) = NVarChar Then _w.Write(UShort.MaxValue) Else _w.Write(CByte(0))
                Continue For
            End If
            Select Case types(i)
                Case SmallInt : _w.Write(CByte(2)) : _w.Write(Convert.ToInt16(v, CultureInfo.InvariantCulture))
                Case Int : _w.Write(CByte(4)) : _w.Write(Convert.ToInt32(v, CultureInfo.InvariantCulture))
                Case BigInt : _w.Write(CByte(8)) : _w.Write(Convert.ToInt64(v, CultureInfo.InvariantCulture))
                Case Float : _w.Write(CByte(8)) : _w.Write(Convert.ToDouble(v, CultureInfo.InvariantCulture))
                Case DateTime
                    ' Days since 1900-01-01, then the time of day in 1/300 seconds.
                    Dim d = SqlFunctions.ToDate(v)
                    _w.Write(CByte(8))
                    _w.Write(CInt((d.Date - New Date(1900, 1, 1)).TotalDays))
                    _w.Write(CUInt(Math.Floor(d.TimeOfDay.TotalMilliseconds * 0.3)))
                Case Else
                    Dim s = Convert.ToString(v, CultureInfo.InvariantCulture)
                    If s.Length > 4000 Then Throw New InvalidOperationException("Text over 4000 characters is not supported by this stand-in.")
                    _w.Write(CUShort(2 * s.Length))
                    _w.Write(Encoding.Unicode.GetBytes(s))
            End Select
        Next
    End Sub

    Private Sub BVarChar(s As String)
        _w.Write(CByte(s.Length))
        _w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

End Class
