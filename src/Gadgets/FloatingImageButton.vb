' A user control that swaps its background image among three pictures as the mouse enters,
' presses, releases and leaves it, while each property setter stores its value and calls Refresh
' to repaint. On mouse down it records the screen position of the control's top-left corner. On
' mouse up, DetectMouseOn compares the cursor with that stored origin to decide whether to show
' the hover image again, so the check depends on MouseDown having run first.
Namespace Gadgets
Partial Class FloatingImageButton
    Inherits System.Windows.Forms.UserControl

#Region "变量定义"
    Private _NormalImage As Image
    Private _HoverImage As Image
    Private _ActiveImage As Image
    Private _Caption As String = ""
    Private _TintColor As Color = Color.White
    Private _Alpha As Integer = 255
    ''' <summary>
    ''' Screen coordinates of the control's client origin at the last mouse down; it stays (0,0)
    ''' until the first press.
    ''' </summary>
    Private moveoffset As Point
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property NormalImage As Image
        Get
            Return _NormalImage
        End Get
        Set(ByVal value As Image)
            _NormalImage = value
            Me.Refresh()
        End Set
    End Property

    Public Property HoverImage As Image
        Get
            Return _HoverImage
        End Get
        Set(ByVal value As Image)
            _HoverImage = value
            Me.Refresh()
        End Set
    End Property

    Public Property ActiveImage As Image
        Get
            Return _ActiveImage
        End Get
        Set(ByVal value As Image)
            _ActiveImage = value
            Me.Refresh()
        End Set
    End Property

    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            _Caption = value
            Me.Refresh()
        End Set
    End Property

    Public Property TintColor As Color
        Get
            Return _TintColor
        End Get
        Set(ByVal value As Color)
            _TintColor = value
            Me.Refresh()
        End Set
    End Property

    Public Property Alpha As Integer
        Get
            Return _Alpha
        End Get
        Set(ByVal value As Integer)
            _Alpha = value
            Me.Refresh()
        End Set
    End Property

    Private Sub MouseDown2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Assigning Nothing here clears the background.
        Me.BackgroundImage = ActiveImage
        ' Cursor screen position minus the click's client offset; a click at (20,10) with the
        ' cursor at screen (500,300) stores (480,290).
        Me.moveoffset.X = Cursor.Position.X - e.X
        Me.moveoffset.Y = Cursor.Position.Y - e.Y
    End Sub

    Private Sub MouseEnter2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        Me.BackgroundImage = HoverImage
    End Sub

    Private Sub MouseLeave2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Me.BackgroundImage = NormalImage
    End Sub

    Private Sub MouseUp2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Dim IsMouseOnControl As Boolean
        IsMouseOnControl = DetectMouseOn()
        ' When released off the control, the background is left as it was.
        If IsMouseOnControl Then Me.BackgroundImage = HoverImage
    End Sub

    Private Function DetectMouseOn() As Boolean
        Dim deskpoint As Point = Cursor.Position
        ' Both bounds are inclusive: with origin X 480 and Width 100, a cursor at X 580 gives 100
        ' <= 100 and still counts as on.
        Dim IsOnX As Boolean = (((deskpoint.X - moveoffset.X) >= 0) And (deskpoint.X - moveoffset.X <= Me.Width))
        Dim IsOnY As Boolean
        If IsOnX Then
            IsOnY = (((deskpoint.Y - moveoffset.Y) >= 0) And (deskpoint.Y - moveoffset.Y <= Me.Height))
            If IsOnY Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Sub FloatingImageButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
End Namespace
