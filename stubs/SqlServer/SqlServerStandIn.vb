' Stands in for SQL Server: listens on 127.0.0.1, speaks the part of TDS 7.4 that SqlClient uses
' (pre-login without encryption, login7, SQL batches, attention) and runs each batch on one SQLite
' file through Mono.Data.Sqlite. Schemas (cbase, and each schemaName in cbase.companies) are SQLite
' files attached under that name, next to the main file: sage.db gives sage.cbase.db, sage.s1.db.
Public Class SqlServerStandIn

    Private ReadOnly _file As String
    Private _listener As TcpListener
    Private _db As SqliteConnection
    Private ReadOnly _attached As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _clients As New List(Of TcpClient)

    ' Port 0 takes a free port; Port gives the one in use after Start.
    Public Sub New(port As Integer, sqliteFile As String)
        _port = port
        _file = Path.GetFullPath(sqliteFile)
    End Sub

    Private _port As Integer
    Public ReadOnly Property Port As Integer
        Get
            Return _port
        End Get
    End Property

    Public Sub Start()
        SqlFunctions.Register()
        _db = OpenWithSchema(_file)
        Attach("cbase")
        _listener = New TcpListener(IPAddress.Loopback, _port)
        _listener.Start()
        _port = CType(_listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        _listener.Stop()
        SyncLock _clients
            For Each c In _clients
                c.Close()
            Next
        End SyncLock
        SyncLock _attached
            _db.Close()
        End SyncLock
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim c = _listener.AcceptTcpClient()
                SyncLock _clients
                    _clients.Add(c)
                End SyncLock
                Dim t As New Thread(Sub() Serve(c)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    ' One client connection: one request message in, one tabular-result message out.
    Private Sub Serve(c As TcpClient)
        Try
            Using c
                Dim s = c.GetStream()
                Do
                    Dim type As Byte
                    Dim msg = ReadMessage(s, type)
                    If msg Is Nothing Then Exit Do
                    Dim reply As New Tokens
                    Select Case type
                        Case &H12 : reply.PreLogin()
                        Case &H10 : Login(msg, reply)
                        Case &H1 : reply = RunBatch(Encoding.Unicode.GetString(msg, BitConverter.ToInt32(msg, 0), msg.Length - BitConverter.ToInt32(msg, 0)))
                        Case &H6 : reply.Done(&H20, 0, 0) ' attention acknowledged
                        Case Else
                            reply.ErrorToken("Only SQL batches are supported by this stand-in.")
                            reply.Done(&H2, 0, 0)
                    End Select
                    SendMessage(s, reply.ToArray())
                Loop
            End Using
        Catch ex As Exception
            ' The client went away or the server was stopped: the connection ends.
        Finally
            SyncLock _clients
                _clients.Remove(c)
            End SyncLock
        End Try
    End Sub

    ' Any SQL login is accepted, and so is Windows authentication (fIntSecurity): its SSPI token is
    ' not checked. The database named in the connection string is echoed as the current database.
    Private Shared Sub Login(msg As Byte(), reply As Tokens)
        Dim database = LoginText(msg, 68)
        If database = "" Then database = "master"
        reply.EnvDatabase(database)
        reply.LoginAck()
        reply.Done(0, 0, 0)
    End Sub

    Private Shared Function LoginText(msg As Byte(), at As Integer) As String
        Return Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, at), 2 * BitConverter.ToUInt16(msg, at + 2))
    End Function

    ' SQLite lacks two T-SQL forms the library's SQL uses, so these two are rewritten; the rest
    ' (DATEADD, GETDATE, CONVERT, [schema].table) is done by SQL functions and attached files.
    ' ISNULL( is SQLite's postfix operator; DATEADD's first argument is a date part, not a column.
    Private Shared Function ToSqlite(sql As String) As String
        sql = Regex.Replace(sql, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        Return Regex.Replace(sql, "\bDATEADD\s*\(\s*(\w+)\s*,", "DATEADD('$1',", RegexOptions.IgnoreCase)
    End Function

    ' The batch's text follows its ALL_HEADERS block. A failed statement gives only the error.
    Private Function RunBatch(sql As String) As Tokens
        Dim reply As New Tokens
        SyncLock _attached
            Try
                AttachCompanySchemas()
                Dim changedBefore = TotalChanges()
                Using cmd As New SqliteCommand(ToSqlite(sql), _db), r = cmd.ExecuteReader()
                    Do
                        If r.FieldCount > 0 Then
                            Dim rows As New List(Of Object())
                            While r.Read()
                                Dim v(r.FieldCount - 1) As Object
                                r.GetValues(v)
                                rows.Add(v)
                            End While
                            Dim names(r.FieldCount - 1) As String
                            Dim types(r.FieldCount - 1) As Byte
                            For i = 0 To r.FieldCount - 1
                                names(i) = r.GetName(i)
                                types(i) = ColumnType(r.GetDataTypeName(i), rows, i)
                            Next
                            reply.ColMetadata(names, types)
                            For Each v In rows
                                reply.Row(types, v)
                            Next
                            reply.Done(&H11, &HC1, rows.Count) ' MORE | COUNT, SELECT
                        End If
                    Loop While r.NextResult()
                End Using
                ' The row count that ExecuteNonQuery returns, for a batch with INSERT, UPDATE or
                ' DELETE; other batches give -1 there, as on SQL Server.
                If Regex.IsMatch(sql, "\b(INSERT|UPDATE|DELETE)\b", RegexOptions.IgnoreCase) Then
                    reply.Done(&H10, &HC3, TotalChanges() - changedBefore) ' COUNT, not a SELECT
                Else
                    reply.Done(0, 0, 0)
                End If
            Catch ex As Exception
                reply = New Tokens
                reply.ErrorToken(ex.Message)
                reply.Done(&H2, 0, 0)
            End Try
        End SyncLock
        Return reply
    End Function

    Private Function TotalChanges() As Long
        Using cmd As New SqliteCommand("SELECT total_changes()", _db)
            Return CLng(cmd.ExecuteScalar())
        End Using
    End Function

    ' The TDS type of a result column: from its declared SQLite type, or for an expression from
    ' its values (whole numbers: int; any real: float; ISO date-time text: datetime; NULLs only: int).
    Private Shared Function ColumnType(declared As String, rows As List(Of Object()), i As Integer) As Byte
        Dim d = declared.ToUpperInvariant()
        If d.Contains("SMALLINT") Then Return Tokens.SmallInt
        If d.Contains("BIGINT") Then Return Tokens.BigInt
        If d.Contains("INT") Then Return Tokens.Int
        If d.Contains("REAL") OrElse d.Contains("FLOA") OrElse d.Contains("DOUB") OrElse d.Contains("NUMERIC") OrElse d.Contains("DECIMAL") Then Return Tokens.Float
        If d.Contains("DATE") Then Return Tokens.DateTime
        If d <> "" Then Return Tokens.NVarChar
        Dim kind = Tokens.Int
        For Each row In rows
            Dim v = row(i)
            If TypeOf v Is Long OrElse TypeOf v Is Integer Then
                If kind = Tokens.Int AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then kind = Tokens.BigInt
            ElseIf TypeOf v Is Double Then
                kind = Tokens.Float
            ElseIf TypeOf v Is String Then
                Return If(rows.TrueForAll(Function(x) IsDBNull(x(i)) OrElse SqlFunctions.IsIsoDate(x(i))), Tokens.DateTime, Tokens.NVarChar)
            End If
        Next
        Return kind
    End Function

    ' A schema named in cbase.companies is attached the first time a batch runs after its row is in.
    Private Sub AttachCompanySchemas()
        Dim names As New List(Of String)
        Using cmd As New SqliteCommand("SELECT DISTINCT schemaName FROM cbase.companies WHERE schemaName <> ''", _db), r = cmd.ExecuteReader()
            While r.Read()
                names.Add(r.GetString(0))
            End While
        End Using
        For Each n In names
            If Not _attached.Contains(n) Then Attach(n)
        Next
    End Sub

    Private Sub Attach(schema As String)
        Dim file = Path.ChangeExtension(_file, schema & ".db")
        OpenWithSchema(file).Close()
        Using cmd As New SqliteCommand("ATTACH DATABASE @f AS """ & schema.Replace("""", """""") & """", _db)
            cmd.Parameters.AddWithValue("@f", file)
            cmd.ExecuteNonQuery()
        End Using
        _attached.Add(schema)
    End Sub

    Private Shared Function OpenWithSchema(file As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & file)
        c.Open()
        Using s = GetType(SqlServerStandIn).Assembly.GetManifestResourceStream("schema.sql"), rd As New StreamReader(s), cmd As New SqliteCommand(rd.ReadToEnd(), c)
            cmd.ExecuteNonQuery()
        End Using
        Return c
    End Function

    ' A TDS message: packets of an 8-byte header (type, status with bit 0 = last, big-endian
    ' length) and data, joined up to the last one. Nothing when the client has gone.
    Private Shared Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream
        Dim h As Byte()
        Do
            h = ReadExact(s, 8)
            If h Is Nothing Then Return Nothing
            type = h(0)
            Dim data = ReadExact(s, h(2) * 256 + h(3) - 8)
            If data Is Nothing Then Return Nothing
            body.Write(data, 0, data.Length)
        Loop Until (h(1) And 1) = 1
        Return body.ToArray()
    End Function

    Private Shared Function ReadExact(s As Stream, n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = s.Read(b, got, n - got)
            If k = 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    ' Sent as tabular-result packets (type 4) of at most 4096 bytes, the smallest packet size.
    Private Shared Sub SendMessage(s As Stream, data As Byte())
        Dim at = 0
        Dim id As Byte = 1
        Do
            Dim n = Math.Min(4088, data.Length - at)
            Dim last = at + n = data.Length
            Dim h As Byte() = {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, id, 0}
            s.Write(h, 0, 8)
            s.Write(data, at, n)
            at += n
            id = CByte((id + 1) And 255)
            If last Then Exit Do
        Loop
    End Sub

End Class
