Namespace Helpers
    Public Class Image

        ''' <summary>
        ''' Draws the text, wrapped within the picture, on a Width by Height bitmap of the back
        ''' colour. The caller disposes of the bitmap.
        ''' </summary>
        Public Shared Function ConvertTextToImage(ByVal Text As String, ByVal FontName As String, ByVal FontSize As Single, ByVal ForeColor As System.Drawing.Color, ByVal BackColor As System.Drawing.Color, ByVal Width As Integer, ByVal Height As Integer) As System.Drawing.Bitmap
            Dim bmp As New System.Drawing.Bitmap(Width, Height)
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp),
                  font As New System.Drawing.Font(FontName, FontSize),
                  brush As New System.Drawing.SolidBrush(ForeColor)
                g.Clear(BackColor)
                g.DrawString(Text, font, brush, New System.Drawing.RectangleF(0, 0, Width, Height))
            End Using
            Return bmp
        End Function

    End Class
End Namespace
