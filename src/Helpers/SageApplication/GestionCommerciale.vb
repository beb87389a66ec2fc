' Drives a GecoMaes process that is already running. To open a sales document, it starts that
' process's own executable with a Document.Show command. To find or close a document window, it
' matches the piece number against the titles of the process's descendant windows. Each lookup
' uses only the first process named GecoMaes; when none is running, nothing is opened and the
' window checks return False.
Imports ManagedWinapi

Namespace Helpers.SageApplication
    Public Class GestionCommerciale

        Public Shared Sub OuvreDocumentVente(ByVal DO_Piece As String, ByVal Do_Type As String)
            Dim GecoMaesPath As String = getGecoMaesApplicationPath()
            If GecoMaesPath <> "" Then
                Dim Do_TypeStr As String = ""
                ' Only type codes "0" to "7" have a name. Any other code leaves out the Type
                ' argument, so the document is shown by piece alone.
                Select Case Do_Type
                    Case "0" : Do_TypeStr = "Devis"
                    Case "1" : Do_TypeStr = "BonCommandeClient"
                    Case "2" : Do_TypeStr = "PreparationLivraison"
                    Case "3" : Do_TypeStr = "BonLivraisonClient"
                    Case "4" : Do_TypeStr = "BonRetourClient"
                    Case "5" : Do_TypeStr = "BonAvoirClient"
                    Case "6" : Do_TypeStr = "FactureClient"
                    Case "7" : Do_TypeStr = "FactureComptaClient"
                    Case Else : Do_TypeStr = ""
                End Select
                ' Double and single quotes are removed because the piece is placed inside a
                ' single-quoted value within a double-quoted argument; a Nothing piece becomes
                ' empty. Example: piece FA0012 with type "6" gives
                ' -cmd="Document.Show(Type=FactureClient,Piece='FA0012')".
                Dim PieceSure As String = If(DO_Piece, "").Replace("""", "").Replace("'", "")
                Dim Commande As String = ""
                If Do_TypeStr <> "" Then
                    Commande = "-cmd=""Document.Show(Type=" & Do_TypeStr & ",Piece='" & PieceSure & "')"""
                Else
                    Commande = "-cmd=""Document.Show(Piece='" & PieceSure & "')"""
                End If
                ' Launch failures are swallowed, so the caller gets no sign that the document did
                ' not open.
                Try
                    Process.Start(GecoMaesPath, Commande)
                Catch ex As Exception
                End Try
            End If
        End Sub

        Public Shared Function FermeDocumentVente(ByVal DO_Piece As String) As Boolean
            FermeDocumentVente = False
            Dim GecoMaesHwnd As Integer = getGecoMaesHwnd()
            If GecoMaesHwnd <> Nothing Then
                Dim MainWindowGecoMaes As New ManagedWinapi.Windows.SystemWindow(New System.IntPtr(GecoMaesHwnd))
                Try
                    For Each Window As ManagedWinapi.Windows.SystemWindow In MainWindowGecoMaes.AllDescendantWindows
                        ' Titles are matched by substring, so the first window whose title
                        ' contains the piece is the one closed, even if its own number is longer.
                        If Window.Title.Contains(DO_Piece) Then
                            ' Ne pas utiliser close qui ferme GecoMaes
                            Window.SendClose()
                            Return True
                        End If
                    Next
                Catch ex As Exception
                    Return False
                End Try
            End If
        End Function

        Public Shared Function DocumentOuvert(ByVal DO_Piece As String) As Boolean
            DocumentOuvert = False
            Dim GecoMaesHwnd As Integer = getGecoMaesHwnd()
            ' Runs the same search as FermeDocumentVente without closing anything; any error
            ' during the walk reads as not open.
            If GecoMaesHwnd <> Nothing Then
                Dim MainWindowGecoMaes As New ManagedWinapi.Windows.SystemWindow(New System.IntPtr(GecoMaesHwnd))
                Try
                    For Each Window As ManagedWinapi.Windows.SystemWindow In MainWindowGecoMaes.AllDescendantWindows
                        If Window.Title.Contains(DO_Piece) Then
                            Return True
                        End If
                    Next
                Catch ex As Exception
                    Return False
                End Try
            End If
        End Function

        Private Shared Function getGecoMaesHwnd() As Integer
            getGecoMaesHwnd = 0
            ' Takes MainWindowHandle of the first matching process only. The result is 0 when no
            ' process is found, which the callers treat as not running.
            For Each clsProcess As Process In Process.GetProcessesByName("GecoMaes")
                getGecoMaesHwnd = clsProcess.MainWindowHandle
                Exit For
            Next
        End Function

        Private Shared Function getGecoMaesApplicationPath() As String
            getGecoMaesApplicationPath = ""
            For Each clsProcess As Process In Process.GetProcessesByName("GecoMaes")
                ' Stops at the first process either way. A missing main module leaves the path
                ' empty, so OuvreDocumentVente then does nothing.
                If clsProcess.MainModule Is Nothing Then
                    Exit For
                Else
                    getGecoMaesApplicationPath = clsProcess.MainModule.FileName
                    Exit For
                End If
            Next
        End Function

    End Class
End Namespace
