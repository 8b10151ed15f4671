' Gives a form a custom title panel and a gradient-painted body. Pressing the left mouse button on
' Panel1 hands the drag to Windows, so the window moves as if its caption were grabbed. Clicking
' PngButton1 closes the form.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace ImageButtonApp
	Partial Class MainForm

		Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
		''' <summary>
		''' Only the Win32 mouse-capture release and message-sending calls are imported. DragWindow
		''' uses them to start a window move.
		''' </summary>
		Public Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

		Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel1.MouseDown
			' A maximized window is not dragged, so pressing the panel then does nothing.
			If e.Button = System.Windows.Forms.MouseButtons.Left And Not Me.WindowState = FormWindowState.Maximized Then
				DragWindow()
			End If
		End Sub

		Private Sub DragWindow()
			Try
				' Capture is released first so that Windows, not this form, tracks the mouse
				' during the move.
				ReleaseCapture()
				' 161 is WM_NCLBUTTONDOWN and 2 is HTCAPTION, which tells Windows the caption was
				' pressed and starts its own move loop. Any exception is ignored, so a failed drag
				' leaves the window where it is.
				SendMessage(Me.Handle, 161, 2, 0)
			Catch ex As Exception
			End Try
		End Sub

		Private Sub MainForm_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
			Dim g As Graphics = e.Graphics
			Dim borderPen As New Pen(Color.FromArgb(96, 155, 173), 1.0!)
			' The area starts under Panel1 and is one pixel narrower and shorter than the form so
			' the border fits inside. For example, a 300×200 form with a 30-pixel panel gives
			' (0,30,299,169), so the border's bottom edge lands on row 199.
			Dim rect As New Rectangle(0, Panel1.Height, Me.Width - 1, Me.Height - Panel1.Height - 1)
			Dim brush As New LinearGradientBrush(rect, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), LinearGradientMode.BackwardDiagonal)
			With g
				.Clear(Color.FromArgb(250, 250, 250))
				.CompositingMode = CompositingMode.SourceOver
				.CompositingQuality = CompositingQuality.HighQuality
				.InterpolationMode = InterpolationMode.HighQualityBicubic
				.PixelOffsetMode = PixelOffsetMode.HighSpeed
				.SmoothingMode = SmoothingMode.HighQuality
				.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
				.FillRectangle(brush, rect)
				.DrawRectangle(borderPen, rect)
			End With
			brush.Dispose()
			borderPen.Dispose()
		End Sub

		Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
			Dim g As Graphics = e.Graphics
			Dim borderPen As New Pen(Color.FromArgb(96, 155, 173), 1.0!)
			' The height is not reduced, so the bottom edge falls at y = Panel1.Height, just past
			' the panel's last row.
			Dim rect As New Rectangle(0, 0, Panel1.Width - 1, Panel1.Height)
			Dim brush As New LinearGradientBrush(rect, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), LinearGradientMode.BackwardDiagonal)
			With g
				.Clear(Color.FromArgb(250, 250, 250))
				.CompositingMode = CompositingMode.SourceOver
				.CompositingQuality = CompositingQuality.HighQuality
				.InterpolationMode = InterpolationMode.HighQualityBicubic
				.PixelOffsetMode = PixelOffsetMode.HighSpeed
				.SmoothingMode = SmoothingMode.HighQuality
				.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
				.FillRectangle(brush, rect)
				.DrawRectangle(borderPen, rect)
			End With
			Dim textBrush As New SolidBrush(Color.Black)
			Dim textPoint As New PointF(5.0!, 8.0!)
			With e.Graphics
				.CompositingMode = CompositingMode.SourceOver
				.CompositingQuality = CompositingQuality.HighQuality
				.InterpolationMode = InterpolationMode.HighQualityBicubic
				.PixelOffsetMode = PixelOffsetMode.HighSpeed
				.SmoothingMode = SmoothingMode.HighQuality
				.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
				' Form's caption text is drawn at (5, 8) in the form's font.
				.DrawString(Me.Text, Me.Font, textBrush, textPoint)
			End With
			textBrush.Dispose()
			brush.Dispose()
			borderPen.Dispose()
		End Sub

		Private Sub PngButton1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PngButton1.MouseClick
			Me.Close()
		End Sub

		Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
			Me.LoadCompleted = False
		End Sub

	End Class
End Namespace
