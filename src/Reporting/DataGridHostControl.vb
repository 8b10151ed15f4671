' A user control holds designer-visible appearance and paging settings in private fields. Some
' setters push their value straight onto child controls (Label1, Panel2, Panel4), while the
' gradient color setters call Refresh so the new colors show on the next paint. PaintBars handles
' HeaderPanel.Paint and draws a horizontal gradient bar sized from Panel4, using the top gradient
' colors and TopLineColor. The constructor runs InitializeComponent, and the setters that touch
' child controls rely on those controls already existing.
Imports System.Drawing.Drawing2D, System.ComponentModel, System.Drawing.Text
Namespace Reporting
Partial Friend Class DataGridHostControl
    Inherits UserControl
#Region "控件属性"
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker

    Friend Event PageChanged As ActionCallback
    ''' <summary>
    ''' Stored as Object with a default of "". The String getter depends on an implicit conversion
    ''' when returning it.
    ''' </summary>
    Private _lastResult As Object = ""
    <CategoryAttribute("BSProperty"), Description("表格名称.")>
    Public Property TableName() As String
        Get
            Return Me._lastResult
        End Get
        Set(ByVal value As String)
            Me._lastResult = value
        End Set
    End Property
    ''' <summary>
    ''' Backs PagingEnabled and defaults to True, so paging is on unless a caller switches it off.
    ''' </summary>
    Private _isCancelled As Boolean = True
    <CategoryAttribute("BSProperty"), Description("是否开启分页.")>
    Public Property PagingEnabled() As Boolean
        Get
            Return Me._isCancelled
        End Get
        Set(ByVal value As Boolean)
            Me._isCancelled = value
        End Set
    End Property
    ''' <summary>
    ''' Has the same semi-transparent default (alpha 200) as the top line color.
    ''' </summary>
    Private _borderColor As Color = Color.FromArgb(200, 96, 155, 173)
    <CategoryAttribute("BSProperty"), Description("底部线条颜色.")>
    Public Property BottomLineColor() As Color
        Get
            Return Me._borderColor
        End Get
        Set(ByVal value As Color)
            Me._borderColor = value
        End Set
    End Property
    ''' <summary>
    ''' Used by PaintBars as the 1-pixel outline pen around the top gradient rectangle.
    ''' </summary>
    Private _accentColor As Color = Color.FromArgb(200, 96, 155, 173)
    <CategoryAttribute("BSProperty"), Description("顶部线条颜色.")>
    Public Property TopLineColor() As Color
        Get
            Return Me._accentColor
        End Get
        Set(ByVal value As Color)
            Me._accentColor = value
        End Set
    End Property
    ''' <summary>
    ''' Backs PageCount with a default of 60000. The same value also seeds _errorCount further down.
    ''' </summary>
    Private _elapsedTicks As Long = 60000
    <CategoryAttribute("BSProperty"), Description("分页数.")>
    Public Property PageCount() As Long
        Get
            Return Me._elapsedTicks
        End Get
        Set(ByVal value As Long)
            Me._elapsedTicks = value
        End Set
    End Property
    Private _displayFontColor As Color = Color.FromArgb(0, 0, 0)
    <CategoryAttribute("BSProperty"), Description("显示字体颜色.")>
    Public Property DisplayFontColor() As Color
        Get
            Return Me._displayFontColor
        End Get
        Set(ByVal value As Color)
            Me._displayFontColor = value
            ' Has no change check, so every assignment is pushed to Label1, even when the color is
            ' the same.
            Label1.ForeColor = Me._displayFontColor
        End Set
    End Property
    ''' <summary>
    ''' Kept as Object holding a 9-point font chosen by family name. The getter converts it back to
    ''' Font.
    ''' </summary>
    Private _displayFont As Object = New Font("黑体", 9)
    <CategoryAttribute("BSProperty"), Description("显示字体.")>
    Public Property DisplayFont() As Font
        Get
            Return Me._displayFont
        End Get
        Set(ByVal value As Font)
            Me._displayFont = value
            Label1.Font = Me._displayFont
        End Set
    End Property
    Private _currentItem As Object = ""
    <CategoryAttribute("BSProperty"), Description("顶部显示的文字.")>
    Public Property TopText() As String
        Get
            Return Me._currentItem
        End Get
        Set(ByVal value As String)
            ' Comparing through CStr skips rewriting Label1.Text when the text is unchanged.
            If CStr(Me._currentItem) <> value Then
                Me._currentItem = value
                Label1.Text = Me._currentItem
            End If
        End Set
    End Property
    Private _bottomGradientHeight As Integer = 40
    <CategoryAttribute("BSProperty"), Description("底部渐变条的高度.")>
    Public Property BottomGradientHeight() As Integer
        Get
            Return Me._bottomGradientHeight
        End Get
        Set(ByVal value As Integer)
            If Me._bottomGradientHeight <> value Then
                Me._bottomGradientHeight = value
                ' Panel2 is resized only when the stored height actually changes.
                Panel2.Height = Me._bottomGradientHeight
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backs TopGradientHeight with a default of 30. Panel4.Height also sets the height of the
    ''' rectangle PaintBars fills, so changing this value changes the painted bar.
    ''' </summary>
    Private _currentIndex As Integer = 30
    <CategoryAttribute("BSProperty"), Description("顶部渐变条的高度.")>
    Public Property TopGradientHeight() As Integer
        Get
            Return Me._currentIndex
        End Get
        Set(ByVal value As Integer)
            If Me._currentIndex <> value Then
                Me._currentIndex = value
                Panel4.Height = Me._currentIndex
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the left end of the top gradient, RGB 191,197,202. The Byte-to-Integer casts leave
    ''' each component unchanged.
    ''' </summary>
    Private _pressedColor As Color = Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(202, Byte), Integer))
    <CategoryAttribute("BSProperty"), Description("顶部渐变条左边颜色.")>
    Public Property TopGradientLeftColor() As Color
        Get
            Return Me._pressedColor
        End Get
        Set(ByVal value As Color)
            ' The color is read only inside PaintBars, so Refresh is what makes the change visible
            ' right away. It invalidates and redraws this control and its children.
            If Me._pressedColor <> value Then
                Me._pressedColor = value
                Me.Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the right end of the top gradient, near-white RGB 245,251,251.
    ''' </summary>
    Private _disabledColor As Color = Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
    <CategoryAttribute("BSProperty"), Description("顶部渐变条右边颜色.")>
    Public Property TopGradientRightColor() As Color
        Get
            Return Me._disabledColor
        End Get
        Set(ByVal value As Color)
            If Me._disabledColor <> value Then
                Me._disabledColor = value
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The bottom gradient colors copy the top defaults, and their setters also refresh the
    ''' control.
    ''' </summary>
    Private _borderColor2 As Color = Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(202, Byte), Integer))
    <CategoryAttribute("BSProperty"), Description("底部渐变条左边颜色.")>
    Public Property BottomGradientLeftColor() As Color
        Get
            Return Me._borderColor2
        End Get
        Set(ByVal value As Color)
            If Me._borderColor2 <> value Then
                Me._borderColor2 = value
                Me.Refresh()
            End If
        End Set
    End Property
    Private _bottomGradientRight As Color = Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
    <CategoryAttribute("BSProperty"), Description("底部渐变条右边颜色.")>
    Public Property BottomGradientRightColor() As Color
        Get
            Return Me._bottomGradientRight
        End Get
        Set(ByVal value As Color)
            If Me._bottomGradientRight <> value Then
                Me._bottomGradientRight = value
                Me.Refresh()
            End If
        End Set
    End Property
    Private _isScanning As Boolean = True
    <CategoryAttribute("BSProperty"), Description("是否显示顶部渐变条.")>
    Public Property ShowTopGradient() As Boolean
        Get
            Return Me._isScanning
        End Get
        Set(ByVal value As Boolean)
            If Me._isScanning <> value Then
                Me._isScanning = value
                ' Showing or hiding the top bar only toggles Panel4.Visible. Nothing is repainted
                ' here.
                Panel4.Visible = Me._isScanning
            End If
        End Set
    End Property

    Private _isPaused As Boolean = True
    <CategoryAttribute("BSProperty"), Description("是否显示底部渐变条.")>
    Public Property ShowBottomGradient() As Boolean
        Get
            Return Me._isPaused
        End Get
        Set(ByVal value As Boolean)
            If Me._isPaused <> value Then
                Me._isPaused = value
                Panel2.Visible = Me._isPaused
            End If
        End Set
    End Property

    Private _currentPage As Integer = 0
    ''' <summary>
    ''' Starts at 1, unlike _currentPage, which starts at 0.
    ''' </summary>
    Private _currentPage2 As Integer = 1
    Private _processedCount As Integer = 0
    ''' <summary>
    ''' Field initializers run in declaration order, so _elapsedTicks is already 60000 at this point
    ''' and this field starts at 60000. Setting PageCount later does not update it.
    ''' </summary>
    Private _errorCount As Integer = CInt(_elapsedTicks)
    Private _rootItem As Object = ""
    Private _displayColumns As Object = ""
    Private _orderBy As Object = ""
    Private _keyField As Object = ""
    ''' <summary>
    ''' Starts as the PageMode member whose value is 0.
    ''' </summary>
    Private _pageMode As PageMode = 0
    Private _autoNumbering As Boolean = False

#End Region
    ''' <summary>
    ''' Repaints HeaderPanel. It clears the panel, fills a gradient bar matching Panel4's size,
    ''' outlines it, and releases the brush and pen it created.
    ''' </summary>
    Private Sub PaintBars(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles HeaderPanel.Paint
        Dim rect As Rectangle
        Dim g As Graphics
        Dim gb As LinearGradientBrush
        Dim p1 As Pen
        g = e.Graphics
        p1 = New Pen(_accentColor, 1)
        ' The width is reduced by one because DrawRectangle covers x through x+width. For example,
        ' if Panel4 is 200 wide, the rectangle spans 0 to 199 and the right outline lands on
        ' x=199.
        rect = New Rectangle(0, 0, Panel4.Width - 1, Panel4.Height)
        ' Horizontal mode blends from TopGradientLeftColor at the left edge to
        ' TopGradientRightColor at the right edge.
        gb = New LinearGradientBrush(rect, _pressedColor, _disabledColor, LinearGradientMode.Horizontal)
        ' Clearing first paints the whole panel, so any area outside the bar stays near-white
        ' (250,250,250) instead of showing leftovers from the previous paint.
        g.Clear(Color.FromArgb(250, 250, 250))
        g.CompositingMode = CompositingMode.SourceOver
        g.CompositingQuality = CompositingQuality.HighQuality
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = PixelOffsetMode.HighSpeed
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        ' The fill comes before the outline so the TopLineColor border is drawn on top of the
        ' gradient.
        g.FillRectangle(gb, rect)
        g.DrawRectangle(p1, rect)
        ' The brush and pen are created again on every paint, so they are disposed here to avoid
        ' holding GDI handles between paints.
        gb.Dispose()
        p1.Dispose()
    End Sub
#Region "消息事件"
    ''' <summary>
    ''' Builds the child controls through InitializeComponent. The property defaults above are field
    ''' initializers, so they are not pushed onto those controls until a setter runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

End Class
End Namespace
