' Plain stand-in for the Sage sales program GecoMaes, run as the native bundle GecoMaes (see
' GecoMaes.vbproj). Started without arguments it keeps running until killed, so the library finds
' it by name. Started with arguments (the library passes -cmd="Document.Show(...)") it appends
' the command, the text after -cmd=, as one line to GecoMaes.commands.txt beside its own
' executable, then exits. In the bundle the executable's path is MainModule.FileName
' (Assembly.Location is only "GecoMaes.exe" there, and AppContext.BaseDirectory follows the
' current directory).
Module Program
    Sub Main(args As String())
        If args.Length = 0 Then
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End If
        Dim Commande As String = String.Join(" ", args)
        If Commande.StartsWith("-cmd=") Then Commande = Commande.Substring("-cmd=".Length)
        Dim Dossier As String = Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName)
        File.AppendAllText(Path.Combine(Dossier, "GecoMaes.commands.txt"), Commande & vbLf)
    End Sub
End Module
