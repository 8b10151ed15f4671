' A custom-painted panel that swaps its background image and the colour of Label1 as the mouse
' enters, leaves, presses and releases, with different images depending on whether it is active.
' Property setters store images, caption and colour and then call Refresh, and the Paint handler
' copies the caption and a foreground colour into Label1. The mouse handlers are wired to both the
' panel and Label1, so hovering over the label still gives feedback. MouseDown records the screen
' origin that IsCursorOver checks on MouseUp, and a click on either control raises Selected.
Namespace HoverControls
    Friend Class HoverLabelPanel

        Private _hoverImage As Image
        Private _leaveImage As Image
        Private _pressImage As Image
        Private _enterImage As Image
        Private _active As Boolean
        Private _captionText As String = ""
        Private _highlightColor As System.Drawing.Color = Color.White
        Private _alpha As Integer = 255
        ''' <summary>
        ''' Screen position of the top-left corner of whichever control took the press. It is
        ''' computed at MouseDown as cursor position minus event offset: a cursor at (500,300) with
        ''' e at (20,10) gives (480,290).
        ''' </summary>
        Private _origin As Point
        ''' <summary>
        ''' Read by Paint to keep the caption white while hovered, even when the panel is not
        ''' active.
        ''' </summary>
        Private _mouseInside As Boolean = False


        Public Sub New()
            InitializeComponent()
        End Sub


        Public Property HoverImage() As Image
            Get
                Return _hoverImage
            End Get
            Set(ByVal value As Image)
                _hoverImage = value
                Me.Refresh()
                ' The setter also makes HoverImage the current background, so it serves as the
                ' idle image before any mouse event.
                Me.BackgroundImage = _hoverImage
            End Set
        End Property


        Public Property Active() As Boolean
            Get
                Return _active
            End Get
            Set(ByVal value As Boolean)
                _active = value
                ' Inactive panels fall back to the idle HoverImage and active ones show
                ' EnterImage, matching what the MouseLeave handler shows for each state.
                If Not _active Then
                    Me.BackgroundImage = _hoverImage
                Else
                    Me.BackgroundImage = _enterImage
                End If
                Me.Refresh()
            End Set
        End Property


        Public Property LeaveImage() As Image
            Get
                Return _leaveImage
            End Get
            Set(ByVal value As Image)
                _leaveImage = value
                Me.Refresh()
            End Set
        End Property


        Public Property EnterImage() As Image
            Get
                Return _enterImage
            End Get
            Set(ByVal value As Image)
                _enterImage = value
                Me.Refresh()
            End Set
        End Property


        Public Property PressImage() As Image
            Get
                Return _pressImage
            End Get
            Set(ByVal value As Image)
                _pressImage = value
                Me.Refresh()
            End Set
        End Property


        Public Property CaptionText() As String
            Get
                Return _captionText
            End Get
            Set(ByVal value As String)
                _captionText = value
                Me.Refresh()
            End Set
        End Property


        Public Property HighlightColor() As System.Drawing.Color
            Get
                Return _highlightColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _highlightColor = value
                Me.Refresh()
            End Set
        End Property


        Public Property Alpha() As Integer
            Get
                Return _alpha
            End Get
            Set(ByVal value As Integer)
                _alpha = value
                Me.Refresh()
            End Set
        End Property


        Friend Event Selected As EventHandler


        ''' <summary>
        ''' These styles run on Load, so painting happens only in the control's own paint pass and
        ''' is double-buffered, which reduces flicker when the background image is swapped.
        ''' </summary>
        Private Sub EnablePaintStyles(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
        End Sub


        Private Sub HoverLabelPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown, Label1.MouseDown
            Me.BackgroundImage = Me.PressImage
            ' e.X and e.Y are relative to the sender, so the origin belongs to the panel or to
            ' Label1, depending on which one received the press.
            _origin.X = System.Windows.Forms.Cursor.Position.X - e.X
            _origin.Y = System.Windows.Forms.Cursor.Position.Y - e.Y
        End Sub


        Private Sub HoverLabelPanel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, Label1.MouseEnter
            _mouseInside = True
            If _active Then
                ' While hovered, an active panel keeps EnterImage, and an inactive one shows
                ' LeaveImage as its hover image.
                Me.BackgroundImage = Me.EnterImage
            Else
                Me.BackgroundImage = Me.LeaveImage
            End If
        End Sub


        Private Sub HoverLabelPanel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave, Label1.MouseLeave
            _mouseInside = False
            If _active Then
                Me.BackgroundImage = Me.EnterImage
                ' Leaving restores the resting look: white text on EnterImage when active, or
                ' HighlightColor text on HoverImage when not.
                Me.Label1.ForeColor = Color.White
            Else
                Me.BackgroundImage = Me.HoverImage
                Me.Label1.ForeColor = _highlightColor
            End If
        End Sub


        Private Sub HoverLabelPanel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp, Label1.MouseUp
            ' The background is restored only if the button is released inside the bounds. If it
            ' is released outside, PressImage stays until the next enter or leave.
            If IsCursorOver() Then
                If _active Then
                    Me.BackgroundImage = Me.EnterImage
                    Me.Label1.ForeColor = Color.White
                Else
                    Me.BackgroundImage = Me.LeaveImage
                    Me.Label1.ForeColor = _highlightColor
                End If
            End If
        End Sub


        ''' <summary>
        ''' Checks the cursor against _origin with inclusive edges. With origin (480,290) and a
        ''' width of 100, a cursor at x=585 gives 105 &gt; 100, so the result is False.
        ''' </summary>
        Private Function IsCursorOver() As Boolean
            Dim position As Point = System.Windows.Forms.Cursor.Position
            Dim insideX As Boolean = position.X - _origin.X >= 0 And position.X - _origin.X <= Me.Width
            If insideX Then
                Dim insideY As Boolean = position.Y - _origin.Y >= 0 And position.Y - _origin.Y <= Me.Height
                If insideY Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function


        Private Sub HoverLabelPanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
            ' Any repaint resets the caption colour: white when active or hovered, otherwise
            ' HighlightColor.
            If _active Or _mouseInside Then
                Me.Label1.ForeColor = Color.White
            Else
                Me.Label1.ForeColor = _highlightColor
            End If
            Me.Label1.Text = _captionText
        End Sub


        Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
            ' Clicks on the label and on the panel both raise Selected, and the sender passed on
            ' is whichever control was clicked.
            RaiseEvent Selected(sender, e)
        End Sub


        Private Sub HoverLabelPanel_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
            RaiseEvent Selected(sender, e)
        End Sub

    End Class
End Namespace
