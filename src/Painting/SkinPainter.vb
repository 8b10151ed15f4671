Namespace Painting
    Friend NotInheritable Class SkinPainter

        ''' <summary>
        ''' Nine-slice drawing: margins holds left, top, right and bottom border widths, corners
        ''' keep their size, and edges and centre stretch. Example: a 30-pixel-wide image, Left =
        ''' Right = 10, and a 100-pixel destination at x 0. Source columns 0–10, 10–20 and 20–30 map
        ''' to 0–10, 10–90 and 90–100.
        ''' </summary>
        Public Shared Sub DrawNineGrid(ByVal g As Graphics, ByVal image As Image, ByVal dest As Rectangle, ByVal margins As Rectangle, ByVal xMode As Integer, ByVal yMode As Integer)
            If image Is Nothing Then Return
            Dim srcX() As Integer = {0, margins.Left, image.Width - margins.Right, image.Width}
            Dim srcY() As Integer = {0, margins.Top, image.Height - margins.Bottom, image.Height}
            Dim dstX() As Integer = {dest.Left, dest.Left + margins.Left, dest.Right - margins.Right, dest.Right}
            Dim dstY() As Integer = {dest.Top, dest.Top + margins.Top, dest.Bottom - margins.Bottom, dest.Bottom}
            For row As Integer = 0 To 2
                For col As Integer = 0 To 2
                    Dim src As Rectangle = Rectangle.FromLTRB(srcX(col), srcY(row), srcX(col + 1), srcY(row + 1))
                    Dim dst As Rectangle = Rectangle.FromLTRB(dstX(col), dstY(row), dstX(col + 1), dstY(row + 1))
                    ' Cells of zero or negative size are skipped. These come from a zero margin or
                    ' a destination smaller than its margins.
                    If src.Width > 0 AndAlso src.Height > 0 AndAlso dst.Width > 0 AndAlso dst.Height > 0 Then
                        g.DrawImage(image, dst, src, GraphicsUnit.Pixel)
                    End If
                Next
            Next
        End Sub

    End Class
End Namespace
