' Panel that paints through a double buffer and raises MouseLeave only once the cursor has really
' left its client area, not merely when it moves onto a child control. Each child added to the
' panel has its MouseLeave routed to the same screen-position check, so leaving a child for the
' panel, or for a sibling inside it, stays silent.
Namespace Layout2
Partial Friend Class DoubleBufferedPanel : Inherits System.Windows.Forms.Panel
    Public Sub New()
        InitializeInstance(Me)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        ' Applies the style flags set above to the control.
        UpdateStyles()
    End Sub

    ' Per-instance start-up hook of the protector; its content is not in the source.
    Private Shared Sub InitializeInstance(ByVal instance As Object)
    End Sub
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' The child's own leave event reaches the panel through the same check as the panel's.
        AddHandler e.Control.MouseLeave, New System.EventHandler(AddressOf HandleMouseLeaveEvent)
        MyBase.OnControlAdded(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        Dim screenRect As Rectangle = RectangleToScreen(ClientRectangle)
        ' MousePosition is in screen coordinates, so the client rectangle is converted before the
        ' test.
        Dim outside As Boolean = Not screenRect.Contains(Control.MousePosition)
        If outside Then MyBase.OnMouseLeave(e)
    End Sub
    Public Sub HandleMouseLeaveEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim screenRect As Rectangle = RectangleToScreen(ClientRectangle)
        Dim outside As Boolean = Not screenRect.Contains(Control.MousePosition)
        ' Calls the base directly to raise the panel's MouseLeave without repeating the override's
        ' check.
        If outside Then MyBase.OnMouseLeave(e)
    End Sub
End Class
End Namespace
