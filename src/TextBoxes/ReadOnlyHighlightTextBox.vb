' Text box that draws a one-pixel underline on its bottom row after each paint: red while focused
' and editable, black otherwise. Focus events work as a pair. GotFocus stores the current
' background and whitens it for editable boxes. LostFocus restores the stored colour.
Namespace TextBoxes
Friend Class ReadOnlyHighlightTextBox : Inherits Widgets3.PromptTextBox
    Private savedBackColor As System.Drawing.Color
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' &HF is WM_PAINT; drawing after the base call puts the underline over the native
        ' painting.
        If m.Msg = &HF Then
            Dim g As Graphics = CreateGraphics()
            Try
                If Focused And (Not Me.ReadOnly) Then
                    Dim redPen As New Pen(Color.Red, 1)
                    Try
                        ' Height - 1 is the last pixel row, e.g. Height 20 draws at y = 19.
                        g.DrawLine(redPen, 0, Height - 1, Width, Height - 1)
                    Finally
                        If Not redPen Is Nothing Then redPen.Dispose()
                    End Try
                Else
                    Dim blackPen As New Pen(Color.Black, 1)
                    Try
                        g.DrawLine(blackPen, 0, Height - 1, Width, Height - 1)
                    Finally
                        If Not blackPen Is Nothing Then blackPen.Dispose()
                    End Try
                End If
            Finally
                If Not g Is Nothing Then g.Dispose()
            End Try
        End If
    End Sub
    Private Sub HandleGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Saved even when read-only, so LostFocus then writes back the unchanged colour.
        savedBackColor = BackColor
        If Not Me.ReadOnly Then BackColor = Color.White
    End Sub
    Private Sub HandleLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        BackColor = savedBackColor
    End Sub
End Class
End Namespace
