' Stands in for SQL Server: `mono SqlServer.exe <port> <sqlite-file>` serves TDS on
' 127.0.0.1:<port> (0 for a free one) until the process is ended.
Module Program
    Sub Main(args As String())
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: SqlServer.exe <port> <sqlite-file>")
            Environment.Exit(2)
        End If
        Dim server As New SqlServerStandIn(CInt(args(0)), args(1))
        server.Start()
        Console.WriteLine("listening on 127.0.0.1:" & server.Port)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
