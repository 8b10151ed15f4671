' Shows a message dialog whose caption is drawn by hand in a header panel (Panel1) and whose body
' panel (Panel2) is painted with a diagonal blue-to-white gradient and a one-pixel border.
' Pressing the left mouse button on the header hands the drag over to Windows, which then moves
' the borderless window as if its title bar had been grabbed. Each panel's Paint handler forwards
' to a matching paint routine, and CommandLink1 closes the form.
Imports System.Drawing.Drawing2D

Namespace App.Dialogs
    Partial Class DraggableForm

        Public Sub New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Me.New() must run first so that InitializeComponent has created Label1 before its text
        ''' is set. The caption stored in Me.Text is what PaintHeader draws in the header.
        ''' </summary>
        Public Sub New(ByVal text As String, ByVal caption As String)
            Me.New()
            Me.Label1.Text = text
            Me.Text = caption
        End Sub

        ''' <summary>
        ''' Ends the mouse capture that the panel took on mouse-down, so that Windows can start its
        ''' own move loop.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="ReleaseCapture")> _
        Public Shared Function ReleaseCapture() As Boolean
        End Function

        ''' <summary>
        ''' Declared with Integer parameters, which is enough for the small message and hit-test
        ''' codes passed in StartWindowDrag.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage")> _
        Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        End Function

        Private Sub DraggableForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        End Sub

        Private Sub Panel1_MouseDown(sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
            ' A maximized window is not dragged, and right or middle clicks are ignored.
            If e.Button = MouseButtons.Left And Me.WindowState <> FormWindowState.Maximized Then
                StartWindowDrag()
            End If
        End Sub

        Private Sub StartWindowDrag()
            Try
                ReleaseCapture()
                ' Sends WM_NCLBUTTONDOWN with hit-test HTCAPTION, so Windows treats the press as a
                ' click on a caption bar and moves the whole form.
                SendMessage(Me.Handle, &HA1, 2, 0)
            Catch ex As Exception
            End Try
        End Sub

        Private Sub CommandLink1_Click(sender As Object, e As EventArgs) Handles CommandLink1.Click
            Me.Close()
        End Sub

        Private Sub PaintContent(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim rec As Rectangle
            Dim g As Graphics
            Dim gdir As LinearGradientBrush
            Dim _pen As Pen
            Dim g2 As Graphics

            g = e.Graphics
            _pen = New Pen(Color.FromArgb(96, 155, 173), 1)
            ' One pixel is taken from each size so the border's right and bottom edges fall inside
            ' the panel; a 300x200 panel gives a rectangle of 0,0 to 299,199.
            rec = New Rectangle(0, 0, Me.Panel2.Width - 1, Me.Panel2.Height - 1)
            gdir = New LinearGradientBrush(rec, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), Drawing2D.LinearGradientMode.BackwardDiagonal)
            ' g2 is only another name for the event's Graphics, so setting it to Nothing later
            ' does not dispose it; the paint event owns that object.
            g2 = g
            g2.Clear(Color.FromArgb(250, 250, 250))
            g2.CompositingMode = Drawing2D.CompositingMode.SourceOver
            g2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            '设置像素偏移模式（提高呈现质量）
            g2.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            '设置平滑（抗锯齿）模型
            g2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g2.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            g2.FillRectangle(gdir, rec)
            g2.DrawRectangle(_pen, rec)
            g2 = Nothing
            ' Only the pen and brush created here are disposed.
            gdir.Dispose()
            _pen.Dispose()
        End Sub

        ''' <summary>
        ''' Paints the same gradient and border as PaintContent, then draws the form's caption in
        ''' black over them.
        ''' </summary>
        Private Sub PaintHeader(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim rec As Rectangle
            Dim brush As SolidBrush
            Dim point As PointF
            Dim g As Graphics
            Dim gdir As LinearGradientBrush
            Dim _pen As Pen
            Dim g2 As Graphics
            Dim g3 As Graphics

            g = e.Graphics
            _pen = New Pen(Color.FromArgb(96, 155, 173), 1)
            ' The height is not reduced, so for a 40-pixel header the bottom edge sits at y=40,
            ' just outside the panel, and only the top and side edges show.
            rec = New Rectangle(0, 0, Me.Panel1.Width - 1, Me.Panel1.Height)
            gdir = New LinearGradientBrush(rec, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), Drawing2D.LinearGradientMode.BackwardDiagonal)
            g2 = g
            g2.Clear(Color.FromArgb(250, 250, 250))
            g2.CompositingMode = Drawing2D.CompositingMode.SourceOver
            g2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            '设置像素偏移模式（提高呈现质量）
            g2.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            '设置平滑（抗锯齿）模型
            g2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g2.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            g2.FillRectangle(gdir, rec)
            g2.DrawRectangle(_pen, rec)
            g2 = Nothing

            brush = New SolidBrush(Color.Black)
            ' The text is placed 2 pixels from the left and 8 from the top of the header, using
            ' the form's font.
            point = New PointF(2, 8)
            g3 = e.Graphics
            g3.CompositingMode = Drawing2D.CompositingMode.SourceOver
            g3.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g3.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            '设置像素偏移模式（提高呈现质量）
            g3.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            '设置平滑（抗锯齿）模型
            g3.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g3.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            g3.DrawString(Me.Text, Me.Font, brush, point)
            g3 = Nothing
            gdir.Dispose()
            _pen.Dispose()
            brush.Dispose()
        End Sub

        Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
            PaintHeader(sender, e)
        End Sub

        Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
            PaintContent(sender, e)
        End Sub
    End Class
End Namespace
