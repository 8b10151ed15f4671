' Shows a confirmation message with two command links and gives the caller OK or No. Panel1 acts
' as a hand-drawn title strip: its Paint handler fills a gradient and draws the form caption, and
' a left-button press on it moves the window through two user32 calls. Panel2 gets the same
' gradient and border. The link handlers set DialogResult and close the form, and FormClosing
' turns any other result into No.
Namespace App.Dialogs2
Partial Friend Class ConfirmationDialog

    ''' <summary>
    ''' Both imports serve DragWindow, where ReleaseCapture must run before SendMessage.
    ''' </summary>
    Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Public Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Me.New runs InitializeComponent first, so Label1 exists before its text is set. The caption
    ''' becomes the form title, which the Panel1 Paint handler also draws as the visible heading.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal caption As String)
        Me.New()
        Me.Label1.Text = text
        Me.Text = caption
    End Sub

    ''' <summary>
    ''' A close not made through CommandLink1, such as the close box or Alt+F4, arrives here without
    ''' OK and is reported as No, so callers only ever see OK or No.
    ''' </summary>
    Private Sub ConfirmationDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            DialogResult = System.Windows.Forms.DialogResult.No
        End If
    End Sub

    Private Sub PicBox_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel1.MouseDown
        ' Dragging is skipped while the form is maximized, so a maximized dialog stays in place.
        If e.Button = System.Windows.Forms.MouseButtons.Left And Me.WindowState <> FormWindowState.Maximized Then
            DragWindow()
        End If
    End Sub

    Private Sub DragWindow()
        ' Releasing the panel's mouse capture lets the message sent to the form's own handle start
        ' a system-driven move that follows the pointer. Any exception from the native calls is
        ' ignored.
        Try
            ReleaseCapture()
            SendMessage(Me.Handle, &HA1, 2, 0)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Label1_DoubleClick(sender As Object, e As EventArgs)
        CommandLink1.Focus()
    End Sub

#Region "绘画"
    ''' <summary>
    ''' 在此呈现窗体。
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConfirmationDialog_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
        Dim g As Graphics = e.Graphics
        '定义边框画笔 
        Dim p As New Pen(Color.FromArgb(96, 155, 173), 1)
        '定义渐变起始点与终点坐标 
        Dim r As New Rectangle(0, 0, Panel1.Width - 1, Panel1.Height)
        '定义渐变画刷，起始与终点颜色 
        Dim bg As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), Drawing2D.LinearGradientMode.BackwardDiagonal)
        With g
            ' Clearing lays a near-white base under the gradient on every repaint.
            .Clear(Color.FromArgb(250, 250, 250))
            .CompositingMode = Drawing2D.CompositingMode.SourceOver
            '这两个函数主要的区别就是前者更注意最终图像的质量，而后者更加注意转换的速度 
            .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' TextRenderingHint 属性允许控制字符平滑的实现方式。
            ' ClearTypeGridFit 指定使用消除锯齿的显示，并使用 ClearType 呈现字符。这项设置（Windows 2000 中不可用）生成最平滑的边缘和最佳的彩色分辨率
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            '画出渐变的背景 
            ' FillRectangle 用一个画刷填充该矩形的内部。
            .FillRectangle(bg, r)
            '画边框矩形 
            .DrawRectangle(p, r)
        End With
        Dim b As New SolidBrush(Color.Black)
        ' The caption is drawn 2 pixels right and 8 down from the panel's corner, in the form's
        ' font, over the gradient.
        Dim pt As New PointF(2, 8)
        With e.Graphics
            .CompositingMode = Drawing2D.CompositingMode.SourceOver
            .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            .DrawString(Me.Text, Me.Font, b, pt)
        End With
        ' The pen and brushes are disposed here because each repaint creates new ones.
        bg.Dispose()
        p.Dispose()
        b.Dispose()
    End Sub

    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint
        Dim g As Graphics = e.Graphics
        '定义边框画笔 
        Dim p As New Pen(Color.FromArgb(96, 155, 173), 1)
        '定义渐变起始点与终点坐标 
        Dim r As New Rectangle(0, 0, Panel2.Width - 1, Panel2.Height - 1)
        '定义渐变画刷，起始与终点颜色 
        Dim bg As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), Drawing2D.LinearGradientMode.BackwardDiagonal)
        With g
            .Clear(Color.FromArgb(250, 250, 250))
            .CompositingMode = Drawing2D.CompositingMode.SourceOver
            '这两个函数主要的区别就是前者更注意最终图像的质量，而后者更加注意转换的速度 
            .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' TextRenderingHint 属性允许控制字符平滑的实现方式。
            ' ClearTypeGridFit 指定使用消除锯齿的显示，并使用 ClearType 呈现字符。这项设置（Windows 2000 中不可用）生成最平滑的边缘和最佳的彩色分辨率
            .TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            '画出渐变的背景 
            ' FillRectangle 用一个画刷填充该矩形的内部。
            .FillRectangle(bg, r)
            '画边框矩形 
            .DrawRectangle(p, r)
        End With
        bg.Dispose()
        p.Dispose()
    End Sub

#End Region

    Private Sub CommandLink1_Click(sender As Object, e As EventArgs) Handles CommandLink1.Click
        ' OK is set before Close, so FormClosing leaves it unchanged.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub CommandLink2_Click(sender As Object, e As EventArgs) Handles CommandLink2.Click
        DialogResult = System.Windows.Forms.DialogResult.No
        Close()
    End Sub

End Class
End Namespace
