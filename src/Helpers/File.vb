Namespace Helpers
    Public Class File

        ''' <summary>
        ''' False for an empty name, a folder or a missing file.
        ''' </summary>
        Public Shared Function Exists(ByVal FileName As String) As Boolean
            Return FileName <> "" AndAlso System.IO.File.Exists(FileName)
        End Function

    End Class
End Namespace
