Imports FenvaRio.Sage.ObjetsMetiers.Helpers.SageApplication

''' <summary>
''' The sales program helpers with the stand-in GecoMaes (the native bundle built beside its
''' project), which records each command it is started with in GecoMaes.commands.txt beside it.
''' </summary>
<Collection("Sage")>
Public Class GestionCommercialeTests

    ' tests/bin/Debug/net48 -> stubs/GecoMaes/bin/Debug/net48/GecoMaes. CodeBase, because the runner
    ' may run a shadow copy of the test assembly.
    Private Shared ReadOnly Bundle As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(GestionCommercialeTests).Assembly.CodeBase).LocalPath),
        "..", "..", "..", "..", "stubs", "GecoMaes", "bin", "Debug", "net48", "GecoMaes"))
    Private Shared ReadOnly Commands As String = Path.Combine(Path.GetDirectoryName(Bundle), "GecoMaes.commands.txt")

    ''' <summary>The recorded lines once there are Count of them, within ten seconds.</summary>
    Private Shared Function WaitForCommands(Count As Integer) As String()
        Dim Recorded As String() = {}
        Dim Watch = Stopwatch.StartNew()
        Do
            If File.Exists(Commands) Then
                Try
                    Recorded = File.ReadAllText(Commands).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Catch ex As IOException
                End Try
            End If
            If Recorded.Length >= Count OrElse Watch.Elapsed.TotalSeconds > 10 Then Return Recorded
            Threading.Thread.Sleep(50)
        Loop
    End Function

    <Fact>
    Public Sub OuvreDocumentVenteStartsTheRunningGecoMaesWithDocumentShow()
        Assert.True(File.Exists(Bundle), Bundle)
        Assert.Empty(Process.GetProcessesByName("GecoMaes"))
        File.Delete(Commands)
        Try
            ' No GecoMaes running: nothing is started and no window is found.
            GestionCommerciale.OuvreDocumentVente("FA0001", "6")
            Threading.Thread.Sleep(500)
            Assert.False(File.Exists(Commands))
            Assert.False(GestionCommerciale.DocumentOuvert("FA0001"))
            Assert.False(GestionCommerciale.FermeDocumentVente("FA0001"))

            Using Running As Process = Process.Start(Bundle)
                Try
                    Dim Watch = Stopwatch.StartNew()
                    While Process.GetProcessesByName("GecoMaes").Length = 0 AndAlso Watch.Elapsed.TotalSeconds < 10
                        Threading.Thread.Sleep(50)
                    End While

                    GestionCommerciale.OuvreDocumentVente("FA0001", "6")
                    Assert.Equal({"Document.Show(Type=FactureClient,Piece='FA0001')"}, WaitForCommands(1))
                    ' A type outside 0 to 7 is left out; quotes in the piece are dropped.
                    GestionCommerciale.OuvreDocumentVente("FA'00""02", "9")
                    Assert.Equal({"Document.Show(Type=FactureClient,Piece='FA0001')", "Document.Show(Piece='FA0002')"}, WaitForCommands(2))
                    ' Mono gives no main window handle, so no document window is found.
                    Assert.False(GestionCommerciale.DocumentOuvert("FA0001"))
                    Assert.False(GestionCommerciale.FermeDocumentVente("FA0001"))
                Finally
                    Running.Kill()
                    Running.WaitForExit(10000)
                End Try
            End Using
        Finally
            File.Delete(Commands)
        End Try
    End Sub

End Class
