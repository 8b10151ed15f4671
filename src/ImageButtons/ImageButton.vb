' A WinForms control that acts as an image button, swapping its BackgroundImage as the mouse moves
' over it, presses it and releases it, and raising StateChanged when it is clicked. Label1 and
' Panel2 sit on the control and feed the same mouse handlers, so pointing at them behaves like
' pointing at the control. Property setters store values and call Refresh, and the Paint handler
' copies the caption and colour into Label1. MouseDown records the control's screen origin, which
' IsCursorInside reads on MouseUp.
Namespace ImageButtons
    Friend Class ImageButton

        ''' <summary>
        ''' Images are stored as Object and cast back to Image by the getters, so any image never
        ''' set reads as Nothing and shows no background in that state.
        ''' </summary>
        Private _normalImage As Object
        Private _hoverImage As Object
        Private _disabledImage As Object
        Private _focusedImage As Object
        Private _pressedImage As Object
        ''' <summary>
        ''' While true, entering, leaving and releasing over the control all keep the pressed image
        ''' instead of the hover or normal one.
        ''' </summary>
        Private _selected As Boolean
        Private _caption As Object = ""
        Private _labelColor As Drawing.Color = Color.White
        Private _alpha As Integer = 255
        ''' <summary>
        ''' Set only in MouseDown and read only by IsCursorInside; before the first press it is
        ''' (0,0).
        ''' </summary>
        Private _origin As Point

        ''' <summary>
        ''' Raised by a click on the control, Label1 or Panel2, passing the clicked control as
        ''' sender, so handlers cannot assume sender is this button.
        ''' </summary>
        Friend Event StateChanged As EventHandler

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Public Property NormalImage() As Image
            Get
                Return CType(Me._normalImage, Image)
            End Get
            Set(ByVal value As Image)
                Me._normalImage = value
                Me.Refresh()
                ' Shows the new image at once, even while Selected is true, replacing the pressed
                ' image until the next mouse event or Selected assignment.
                Me.BackgroundImage = CType(Me._normalImage, Image)
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return Me._selected
            End Get
            Set(ByVal value As Boolean)
                Me._selected = value
                If Me._selected Then
                    Me.BackgroundImage = CType(Me._pressedImage, Image)
                Else
                    Me.BackgroundImage = CType(Me._normalImage, Image)
                End If
                Me.Refresh()
            End Set
        End Property

        Public Property HoverImage() As Image
            Get
                Return CType(Me._hoverImage, Image)
            End Get
            Set(ByVal value As Image)
                Me._hoverImage = value
                Me.Refresh()
            End Set
        End Property

        Public Property PressedImage() As Image
            Get
                Return CType(Me._pressedImage, Image)
            End Get
            Set(ByVal value As Image)
                Me._pressedImage = value
                Me.Refresh()
            End Set
        End Property

        Public Property DisabledImage() As Image
            Get
                Return CType(Me._disabledImage, Image)
            End Get
            Set(ByVal value As Image)
                Me._disabledImage = value
                Me.Refresh()
            End Set
        End Property

        Public Property FocusedImage() As Image
            Get
                Return CType(Me._focusedImage, Image)
            End Get
            Set(ByVal value As Image)
                Me._focusedImage = value
                Me.Refresh()
                ' The focused image is shown on Panel2, not on the control itself.
                Me.Panel2.BackgroundImage = CType(Me._focusedImage, Image)
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return DirectCast(Me._caption, String)
            End Get
            Set(ByVal value As String)
                ' Label1 only receives the caption in the Paint handler, so this Refresh is what
                ' makes a new caption appear.
                Me._caption = value
                Me.Refresh()
            End Set
        End Property

        Public Property LabelColor() As Color
            Get
                Return Me._labelColor
            End Get
            Set(ByVal value As Color)
                Me._labelColor = value
                Me.Refresh()
            End Set
        End Property

        Public Property Alpha() As Integer
            Get
                Return Me._alpha
            End Get
            Set(ByVal value As Integer)
                Me._alpha = value
                Me.Refresh()
            End Set
        End Property

        Private Sub ImageButton_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True) '激活双缓冲
            Me.SetStyle(ControlStyles.UserPaint, True) '激活自定义绘制
        End Sub

        Private Sub ImageButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, Label1.MouseDown, Panel2.MouseDown
            ' While the button is held down, the image stored as DisabledImage is shown.
            Me.BackgroundImage = Me.DisabledImage
            ' Saves the screen position of this button's top-left corner, whichever control got
            ' the press, since e is relative to the sender.
            Me._origin = Me.PointToScreen(Point.Empty)
        End Sub

        Private Sub ImageButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter, Label1.MouseEnter, Panel2.MouseEnter
            If Me._selected Then
                Me.BackgroundImage = Me.PressedImage
            Else
                Me.BackgroundImage = Me.HoverImage
            End If
        End Sub

        Private Sub ImageButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave, Label1.MouseLeave, Panel2.MouseLeave
            If Me._selected Then
                Me.BackgroundImage = Me.PressedImage
            Else
                Me.BackgroundImage = Me.NormalImage
            End If
        End Sub

        Private Sub ImageButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp, Label1.MouseUp, Panel2.MouseUp
            ' Releasing outside the control changes nothing here, so the press image stays until
            ' MouseLeave restores the normal or pressed one.
            If Me.IsCursorInside() Then
                If Me._selected Then
                    Me.BackgroundImage = Me.PressedImage
                Else
                    Me.BackgroundImage = Me.HoverImage
                End If
            End If
        End Sub

        ''' <summary>
        ''' Edges are inclusive. With _origin (100,50), Width 80 and Height 30, a cursor at (180,60)
        ''' gives offsets 80 and 10, so it counts as inside, while (181,60) gives 81 and is outside.
        ''' </summary>
        Private Function IsCursorInside() As Boolean
            Dim position As Point = System.Windows.Forms.Cursor.Position
            If position.X - Me._origin.X >= 0 And position.X - Me._origin.X <= Me.Width Then
                If position.Y - Me._origin.Y >= 0 And position.Y - Me._origin.Y <= Me.Height Then
                    IsCursorInside = True
                Else
                    IsCursorInside = False
                End If
            Else
                IsCursorInside = False
            End If
        End Function

        Private Sub ImageButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
            ' Label1 is updated on every repaint of the control, which is how the Caption and
            ' LabelColor setters take effect.
            Me.Label1.ForeColor = Me._labelColor
            Me.Label1.Text = DirectCast(Me._caption, String)
        End Sub

        Private Sub Label1_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseClick
            ' Label1, the control and Panel2 each raise StateChanged on their own click, so a
            ' click reaches subscribers once, from whichever of them received it.
            RaiseEvent StateChanged(sender, e)
        End Sub

        Private Sub ImageButton_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
            RaiseEvent StateChanged(sender, e)
        End Sub

        Private Sub Panel2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseClick
            RaiseEvent StateChanged(sender, e)
        End Sub
    End Class
End Namespace
