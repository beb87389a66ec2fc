' Plain stand-in for the Windows window library ManagedWinapi: only the members the library
' calls (Helpers/SageApplication/GestionCommerciale.vb). Under Mono, Process.MainWindowHandle is
' always 0, so the library never reaches these members with a real window. This stand-in has no
' windows to walk: a window has no descendants, an empty title, and closing it does nothing.
' The namespace ManagedWinapi, which the library imports, exists as the parent of Windows.

Namespace ManagedWinapi.Windows
    Public Class SystemWindow

        Public Sub New(HWnd As IntPtr)
        End Sub

        Public ReadOnly Property AllDescendantWindows As SystemWindow()
            Get
                Return New SystemWindow() {}
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                Return ""
            End Get
        End Property

        Public Sub SendClose()
        End Sub

    End Class
End Namespace
