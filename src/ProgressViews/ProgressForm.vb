' Shows a progress panel whose visibility is driven by SetRunning. True starts ProgressIndicator1
' and shows the form at once, while False only arms Timer1, whose Tick hides the form and stops
' the indicator 500 ms later. Because both paths share Timer1, a SetRunning(True) or
' SetAnimationState(1) inside that window cancels the pending hide. Percentage and its display
' pass straight through to ProgressIndicator1, status text goes to Label2, and the heading is only
' stored. BindTarget must run before InvokeBoundMethod, which reads two values from the bound
' object to center the form.
Namespace ProgressViews
Friend Class ProgressForm

    Private heading As String = Resources2.ResourceStrings.zuo(19210)
    Private statusText As String
    Private animationState As Long
    Dim SessionData As Object
    Private stateFlag As Boolean

    Public Overridable Function GetHeading() As String
        Return Me.heading
    End Function

    Public Overridable Sub SetHeading(ByVal value As String)
        Me.heading = value
    End Sub

    Public Overridable Function GetStatusText() As String
        Return Me.statusText
    End Function

    Public Overridable Sub SetStatusText(ByVal value As String)
        Me.statusText = value
        ' Unlike SetHeading, this pushes the text to Label2 at once.
        Me.Label2.Text = Me.statusText
    End Sub

    Public Overridable Function GetAnimationState() As Long
        Return Me.animationState
    End Function

    Public Overridable Sub SetAnimationState(ByVal value As Long)
        Me.animationState = value
        ' Disabling Timer1 stops a hide already requested by SetRunning(False), so the form stays
        ' visible.
        If Me.animationState = 1 Then
            Me.Timer1.Enabled = False
        End If
    End Sub

    Public Overridable Function GetPercentageVisible() As Boolean
        Return Me.ProgressIndicator1.ShowPercentage
    End Function

    Public Overridable Sub SetPercentageVisible(ByVal value As Boolean)
        Me.ProgressIndicator1.ShowPercentage = value
    End Sub

    Public Overridable Function GetProgress() As Single
        Return Me.ProgressIndicator1.Percentage
    End Function

    Public Overridable Sub SetProgress(ByVal value As Single)
        Me.ProgressIndicator1.Percentage = Convert.ToSingle(value)
    End Sub

    Public Sub BindTarget(ByVal Data As Object)
        SessionData = Data
    End Sub

    Public Overridable Sub SetRunning(ByVal value As Boolean)
        If value Then
            Me.ProgressIndicator1.Start()
            Me.Visible = True
            ' Cancels a hide still pending from an earlier SetRunning(False).
            Me.Timer1.Enabled = False
        Else
            Me.Timer1.Interval = 500
            Me.Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Me.Timer1.Enabled = False
        Me.ProgressIndicator1.Stop()
        Me.Visible = False
    End Sub

    Public Sub InvokeBoundMethod()
        Try
            ' Both values are read by late binding. For example, 800 with a Width of 200 gives
            ' Left = (800 - 200) / 2 = 300. Any failure, including a target that was never bound,
            ' is swallowed and leaves the position unchanged.
            Me.Left = CInt((CallByName(SessionData, Resources2.ResourceStrings.zuo(4296), CallType.Get) - Me.Width) / 2)
            Me.Top = CInt((CallByName(SessionData, Resources2.ResourceStrings.zuo(4280), CallType.Get) - Me.Height) / 2)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Control_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.ProgressIndicator1.CircleColor = Color.FromArgb(255, 179, 47)
    End Sub

#Region "基础控件-接口"
    Public Sub New()
        InitializeComponent()

        ' Keeps the indicator idle until SetRunning(True) starts it.
        Me.ProgressIndicator1.Stop()
    End Sub

    Private Sub Control_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint

        Dim re As Rectangle
        Dim g As Graphics
        Dim LinearGradientBrush_1 As Drawing2D.LinearGradientBrush
        Dim Pen_Fill As Pen

        g = e.Graphics
        Pen_Fill = New Pen(Color.FromArgb(96, 155, 173), 1)
        ' Shrinking by one pixel keeps the border's right and bottom edges inside the client area.
        re = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        LinearGradientBrush_1 = New Drawing2D.LinearGradientBrush(re, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), Drawing2D.LinearGradientMode.BackwardDiagonal)
        With g
            .Clear(Color.FromArgb(250, 250, 250))
            .CompositingMode = Drawing2D.CompositingMode.SourceOver '图形绘制在原有图像的上面
            .CompositingQuality = Drawing2D.CompositingQuality.HighQuality '提高合成图像质量
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic '指定插值算法
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed '每个像素的水平和垂直偏移量高速度渲染
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality '指定高质量、低速度呈现，消除混叠
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            .FillRectangle(LinearGradientBrush_1, re)
            .DrawRectangle(Pen_Fill, re)
        End With
        ' The brush and pen are created on every paint, so they are disposed here to free their
        ' GDI handles.
        LinearGradientBrush_1.Dispose()
        Pen_Fill.Dispose()
    End Sub
#End Region

End Class
End Namespace
