' Implements a clickable image button whose background image follows the mouse through base,
' hover, pressed and down images, with a caption label and an inner panel that respond to the
' mouse the same way as the control itself. Mouse handlers on the control, Label1 and Panel2 swap
' BackgroundImage, while the hovered flag redirects enter, leave and release to the down image.
' The setters store a value and call Refresh, and Paint then copies the caption and colour onto
' Label1. A click on any of the three surfaces raises Activated.
Namespace Widgets
    Friend Class ImageButton

        ''' <summary>
        ''' Raised on a click of the control, Label1 or Panel2, with sender set to whichever of
        ''' those was clicked, so handlers should not assume sender is the ImageButton.
        ''' </summary>
        Friend Event Activated As EventHandler

        ''' <summary>
        ''' Captured on each MouseDown and read only by IsCursorInside, so it holds Point.Empty
        ''' until the first press.
        ''' </summary>
        Private mouseOffset As Point
        Private baseImage As Image
        Private hoverImage As Image
        Private activeImage As Image
        Private panelImage As Image
        Private downImage As Image
        ''' <summary>
        ''' When True, enter, leave and release show downImage instead of the hover or base image,
        ''' so a latched look survives mouse movement.
        ''' </summary>
        Private hovered As Boolean
        Private caption As String = ""
        Private labelColor As Color = Color.White
        Private rank As Integer = 255

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub ImageButton_Load(sender As Object, e As EventArgs) Handles Me.Load
            ' Double-buffered user painting lets the swapped background images redraw without
            ' flicker.
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.UserPaint, True)
        End Sub

        Private Sub ImageButton_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, Label1.MouseDown, Panel2.MouseDown
            BackgroundImage = GetActiveImage()
            ' Stores this control's client origin on screen, whichever child was pressed; e.g.
            ' origin at (480, 290) stores (480, 290).
            mouseOffset = PointToScreen(Point.Empty)
        End Sub

        Private Sub ImageButton_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, Label1.MouseEnter, Panel2.MouseEnter
            If hovered Then
                BackgroundImage = GetDownImage()
            Else
                BackgroundImage = GetHoverImage()
            End If
        End Sub

        Private Sub ImageButton_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, Label1.MouseLeave, Panel2.MouseLeave
            If hovered Then
                BackgroundImage = GetDownImage()
            Else
                BackgroundImage = GetBaseImage()
            End If
        End Sub

        Private Sub ImageButton_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp, Label1.MouseUp, Panel2.MouseUp
            ' Only a release over the control restores a hover-style image. A release elsewhere
            ' leaves the pressed image in place until the next enter or leave event.
            If IsCursorInside() Then
                If hovered Then
                    BackgroundImage = GetDownImage()
                Else
                    BackgroundImage = GetHoverImage()
                End If
            End If
        End Sub

        Private Function IsCursorInside() As Boolean
            Dim position As Point = Cursor.Position

            ' Bounds are inclusive at both ends. With origin (480, 290) and Width 100, cursor X
            ' values from 480 through 580 count as inside, while 581 does not.
            If position.X - mouseOffset.X >= 0 And position.X - mouseOffset.X <= Width Then
                If position.Y - mouseOffset.Y >= 0 And position.Y - mouseOffset.Y <= Height Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

        Private Sub ImageButton_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
            ' Label text and colour are applied here rather than in the setters, so SetCaption and
            ' SetLabelColor take effect through the Refresh they call.
            Label1.ForeColor = labelColor
            Label1.Text = caption
        End Sub

        Private Sub Label1_MouseClick(sender As Object, e As EventArgs) Handles Label1.MouseClick
            RaiseEvent Activated(sender, e)
        End Sub

        Private Sub ImageButton_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
            RaiseEvent Activated(sender, e)
        End Sub

        Private Sub Panel2_MouseClick(sender As Object, e As MouseEventArgs) Handles Panel2.MouseClick
            RaiseEvent Activated(sender, e)
        End Sub

        Public Function GetBaseImage() As Image
            Return baseImage
        End Function

        Public Sub SetBaseImage(ByVal value As Image)
            baseImage = value
            Refresh()
            ' Unlike the other image setters, this one shows the new image at once, replacing any
            ' hover or pressed image on display.
            BackgroundImage = baseImage
        End Sub

        Public Function GetHovered() As Boolean
            Return hovered
        End Function

        Public Sub SetHovered(ByVal value As Boolean)
            ' Switches the visible image immediately, so downImage should be set before passing
            ' True, or the background becomes whatever downImage currently holds.
            hovered = value
            If Not hovered Then
                BackgroundImage = baseImage
            Else
                BackgroundImage = downImage
            End If
            Refresh()
        End Sub

        Public Function GetHoverImage() As Image
            Return hoverImage
        End Function

        Public Sub SetHoverImage(ByVal value As Image)
            ' Stored only. The image appears on the next MouseEnter or MouseUp over the control.
            hoverImage = value
            Refresh()
        End Sub

        Public Function GetDownImage() As Image
            Return downImage
        End Function

        Public Sub SetDownImage(ByVal value As Image)
            downImage = value
            Refresh()
        End Sub

        Public Function GetActiveImage() As Image
            Return activeImage
        End Function

        Public Sub SetActiveImage(ByVal value As Image)
            activeImage = value
            Refresh()
        End Sub

        Public Function GetPanelImage() As Image
            Return panelImage
        End Function

        Public Sub SetPanelImage(ByVal value As Image)
            panelImage = value
            Refresh()
            ' The panel image goes to Panel2, not to the control's own background.
            Panel2.BackgroundImage = panelImage
        End Sub

        Public Function GetCaption() As String
            Return caption
        End Function

        Public Sub SetCaption(ByVal value As String)
            caption = value
            Refresh()
        End Sub

        Public Function GetLabelColor() As Color
            Return labelColor
        End Function

        Public Sub SetLabelColor(ByVal value As Color)
            labelColor = value
            Refresh()
        End Sub

        Public Function GetRank() As Integer
            Return rank
        End Function

        Public Sub SetRank(ByVal value As Integer)
            rank = value
            Refresh()
        End Sub

    End Class
End Namespace
