Namespace ProgressControls
    Friend Enum TextDisplayModes
        None = 0
        Text = 1
    End Enum

    Friend Class ProgressIndicator
        Inherits System.Windows.Forms.Control

        ''' <summary>
        ''' Drives the animation: each Tick moves the head one slot. Nothing moves until Start is
        ''' called.
        ''' </summary>
        Private WithEvents _timer As New System.Windows.Forms.Timer()
        ''' <summary>
        ''' Slot of the brightest circle. The Mod in Timer_Tick keeps it in 0 to _numberOfCircles -
        ''' 1.
        ''' </summary>
        Private _position As Integer
        Private _circleColor As Color = Color.FromArgb(20, 20, 20)
        Private _circleSize As Single = 1.0!
        Private _numberOfCircles As Integer = 8
        ''' <summary>
        ''' How many circles are drawn, counting back from the head. OnPaint caps this at
        ''' _numberOfCircles.
        ''' </summary>
        Private _numberOfVisibleCircles As Integer = 8
        Private _percentage As Single
        Private _showPercentage As Boolean
        Private _showText As Boolean
        Private _textDisplay As TextDisplayModes = TextDisplayModes.None

        Public Sub New()
            ' Double buffering stops flicker on each tick. ResizeRedraw repaints the whole control
            ' on resize, and SupportsTransparentBackColor lets BackColor be transparent.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
            _timer.Interval = 100
        End Sub

        Public Property AnimationSpeed() As Integer
            Get
                Return _timer.Interval
            End Get
            Set(ByVal value As Integer)
                ' Timer intervals must be positive, so 0 or a negative value becomes 1 ms.
                _timer.Interval = Math.Max(1, value)
            End Set
        End Property

        Public Property CircleColor() As Color
            Get
                Return _circleColor
            End Get
            Set(ByVal value As Color)
                _circleColor = value
                Invalidate()
            End Set
        End Property

        Public Property CircleSize() As Single
            Get
                Return _circleSize
            End Get
            Set(ByVal value As Single)
                _circleSize = value
                Invalidate()
            End Set
        End Property

        Public Property NumberOfCircles() As Integer
            Get
                Return _numberOfCircles
            End Get
            Set(ByVal value As Integer)
                ' Never below 1, because this count is a Mod divisor in Timer_Tick and in OnPaint.
                _numberOfCircles = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        Public Property NumberOfVisibleCircles() As Integer
            Get
                Return _numberOfVisibleCircles
            End Get
            Set(ByVal value As Integer)
                _numberOfVisibleCircles = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        Public Property Percentage() As Single
            Get
                Return _percentage
            End Get
            Set(ByVal value As Single)
                ' Clamped to 0..100, so 150 is stored as 100 and -5 as 0.
                _percentage = Math.Max(0.0!, Math.Min(100.0!, value))
                Invalidate()
            End Set
        End Property

        Public Property ShowPercentage() As Boolean
            Get
                Return _showPercentage
            End Get
            Set(ByVal value As Boolean)
                _showPercentage = value
                Invalidate()
            End Set
        End Property

        Public Property ShowText() As Boolean
            Get
                Return _showText
            End Get
            Set(ByVal value As Boolean)
                _showText = value
                Invalidate()
            End Set
        End Property

        Public Property TextDisplay() As TextDisplayModes
            Get
                Return _textDisplay
            End Get
            Set(ByVal value As TextDisplayModes)
                _textDisplay = value
                Invalidate()
            End Set
        End Property

        Public Sub Start()
            _timer.Start()
        End Sub

        Public Sub [Stop]()
            _timer.Stop()
        End Sub

        Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
            ' With 8 circles, position 7 wraps to 0.
            _position = (_position + 1) Mod _numberOfCircles
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim side As Single = Math.Min(Width, Height)
            ' gap is chosen so that n slots of width gap exactly fill the circumference π·(side −
            ' gap) of the ring the centres sit on, since n·gap = π·(side − gap). For side 100 and
            ' 8 circles, gap ≈ 314.16 / 11.14 ≈ 28.2 and radius ≈ 35.9.
            Dim gap As Single = CSng(Math.PI * side / (_numberOfCircles + Math.PI))
            ' CircleSize scales each circle against its slot, so a value of 1 makes neighbours
            ' touch.
            Dim diameter As Single = gap * _circleSize
            Dim radius As Single = (side - gap) / 2.0!
            Dim centre As New PointF(Width / 2.0!, Height / 2.0!)
            For i As Integer = 0 To Math.Min(_numberOfVisibleCircles, _numberOfCircles) - 1
                ' i = 0 is the head, and each later i steps one slot back. _numberOfCircles is
                ' added first because VB Mod of a negative number is negative. Head 1 of 8 with i
                ' 3 gives (1 − 3 + 8) Mod 8 = 6.
                Dim index As Integer = (_position - i + _numberOfCircles) Mod _numberOfCircles
                ' Slot 0 sits at the top (−π/2). Screen Y grows downward, so a higher index moves
                ' clockwise.
                Dim angle As Double = 2 * Math.PI * index / _numberOfCircles - Math.PI / 2
                ' The multiply happens before the integer divide. With 8 visible circles, i = 1
                ' gives 255 − 255\9 = 227, and i = 7 gives 255 − 1785\9 = 57. Because i stays
                ' below the visible count, alpha never reaches 0.
                Dim alpha As Integer = 255 - i * 255 \ (_numberOfVisibleCircles + 1)
                Using brush As New SolidBrush(Color.FromArgb(alpha, _circleColor))
                    g.FillEllipse(brush, CSng(centre.X + radius * Math.Cos(angle) - diameter / 2), CSng(centre.Y + radius * Math.Sin(angle) - diameter / 2), diameter, diameter)
                End Using
            Next
            Dim text As String = ""
            ' The percentage takes priority. Text is shown only when ShowText is on and
            ' TextDisplay is Text. Format "0" rounds, so 42.6 draws as "43%".
            If _showPercentage Then
                text = _percentage.ToString("0") & "%"
            ElseIf _showText AndAlso _textDisplay = TextDisplayModes.Text Then
                text = Me.Text
            End If
            If text <> "" Then
                TextRenderer.DrawText(g, text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The timer belongs to this control and is freed only on an explicit dispose.
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class
End Namespace
