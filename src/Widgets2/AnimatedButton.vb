' Draws a custom rounded button with GDI+ whose glow and shading animate as the pointer enters,
' leaves, presses and releases. Mouse and focus handlers only set flags and switch the tmrOn and
' tmrOut timers. Each tick steps glowAlpha and shadeLevel toward their bounds and calls SetStatus,
' whose Refresh triggers the Paint handler. Paint picks its fill by comparing statusText with the
' strings that MouseDown and the two timers write, then builds the border, gradient, three glow
' rings and caption in an off-screen bitmap. The public Get/Set pairs store appearance values and
' repaint at once.
Namespace Widgets2
Friend Class AnimatedButton
    ''' <summary>
    ''' 边框颜色
    ''' </summary>
    Public Function GetAccentColor() As Color
        GetAccentColor = accentColor
    End Function
    ''' <summary>
    ''' Each setter stores the value and then calls Refresh, so the change is painted at once rather
    ''' than on the next timer tick.
    ''' </summary>
    Public Sub SetAccentColor(ByVal value As Color)
        accentColor = value
        Refresh()
    End Sub
    ''' <summary>
    ''' Used for the outer border, both band fills and all three glow rings.
    ''' </summary>
    Private accentColor As Color = Color.FromArgb(0, 152, 255)
    ''' <summary>
    ''' 按钮顶部背景透明度
    ''' </summary>
    Public Function GetGradientStart() As Integer
        GetGradientStart = gradientStart
    End Function
    ''' <summary>
    ''' Paint subtracts shadeLevel, which can be as large as 96, from this value before passing it
    ''' to Color.FromArgb, which accepts only 0 to 255. With the default 192, a fully shaded top
    ''' band ends at alpha 96.
    ''' </summary>
    Public Sub SetGradientStart(ByVal value As Integer)
        gradientStart = value
        Refresh()
    End Sub
    Private gradientStart As Integer = 192
    ''' <summary>
    ''' 按钮底部背景透明度
    ''' </summary>
    Public Function GetBaseAlpha() As Integer
        GetBaseAlpha = baseAlpha
    End Function
    ''' <summary>
    ''' Every state uses this minus shadeLevel as the bottom band's alpha, so the default 255 gives
    ''' 159 at full shade.
    ''' </summary>
    Public Sub SetBaseAlpha(ByVal value As Integer)
        baseAlpha = value
        Refresh()
    End Sub
    Private baseAlpha As Integer = 255
    ''' <summary>
    ''' 按钮文字
    ''' </summary>
    Public Function GetCaption() As String
        GetCaption = captionText
    End Function
    Public Sub SetCaption(ByVal value As String)
        captionText = value
        Refresh()
    End Sub
    Private captionText As String = Resources2.ResourceStrings.zuo(18650)
    ''' <summary>
    ''' 按钮文字颜色
    ''' </summary>
    Public Function GetFillColor() As Color
        GetFillColor = fillColor
    End Function
    Public Sub SetFillColor(ByVal value As Color)
        fillColor = value
        Refresh()
    End Sub
    Private fillColor As Color = Color.White
    ''' <summary>
    ''' 按钮文字透明度
    ''' </summary>
    Public Function GetFillAlpha() As Integer
        GetFillAlpha = fillAlpha
    End Function
    Public Sub SetFillAlpha(ByVal value As Integer)
        fillAlpha = value
        Refresh()
    End Sub
    Private fillAlpha As Integer = 255
    ''' <summary>
    ''' Selects which branch Paint takes; MouseDown, tmrOn_Tick and tmrOut_Tick each write a
    ''' different string here through SetStatus.
    ''' </summary>
    Private statusText As String = Resources2.ResourceStrings.zuo(18662)
    ''' <summary>
    ''' Darkening amount, moved in steps of 6 between 0 and 96 and subtracted from the fill alphas.
    ''' </summary>
    Private shadeLevel As Integer = 0
    Private unusedCounter As Integer = 0
    ''' <summary>
    ''' Glow ring strength, moved in steps of 16; tmrOn_Tick can push it to 256 before Paint caps
    ''' it.
    ''' </summary>
    Private glowAlpha As Integer = 0
    ''' <summary>
    ''' Set only by a left press; while it is true, leaving the control does not start the fade-out.
    ''' </summary>
    Private mouseIsDown As Boolean = False
    Private mouseInside As Boolean = False

    Public Sub New()
        ivk(Me)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    ' Per-instance start-up hook of the protector; its content is not in the source.
    Private Shared Sub ivk(ByVal instance As Object)
    End Sub

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs, each in a 2*radius square in one corner,
    ''' going clockwise from the top-left; CloseFigure supplies the straight edges between them. For
    ''' bounds 0,0,99,29 and radius 3, the 6 by 6 arc boxes sit at (0,0), (93,0), (93,23) and
    ''' (0,23).
    ''' </summary>
    Public Function CreateRoundedPath(ByVal bounds As Rectangle, ByVal radius As Integer) As Drawing2D.GraphicsPath
        Dim path As Drawing2D.GraphicsPath
        path = New Drawing2D.GraphicsPath
        path.AddArc(bounds.X, bounds.Y, radius * 2, radius * 2, 180.0!, 90.0!)
        path.AddArc(bounds.X + bounds.Width - radius * 2, bounds.Y, radius * 2, radius * 2, 270.0!, 90.0!)
        path.AddArc(bounds.X + bounds.Width - radius * 2, bounds.Y + bounds.Height - radius * 2, radius * 2, radius * 2, 0.0!, 90.0!)
        path.AddArc(bounds.X, bounds.Bottom - radius * 2, radius * 2, radius * 2, 90.0!, 90.0!)
        path.CloseFigure()
        Return path
    End Function
    ''' <summary>
    ''' Every state change passes through here, so the control repaints each time the status
    ''' changes.
    ''' </summary>
    Public Sub SetStatus(ByVal status As String)
        statusText = status
        Refresh()
    End Sub
    ''' <summary>
    ''' A press that loses focus would otherwise keep the glow at full, so the fade-out starts and
    ''' the press is cleared.
    ''' </summary>
    Private Sub AnimatedButton_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Dim wasDown As Boolean = mouseIsDown
        If wasDown Then
            tmrOn.Enabled = False
            tmrOut.Enabled = True
            mouseIsDown = False
        End If

    End Sub
    ''' <summary>
    ''' Stopping tmrOut keeps the two timers from stepping the same counters in opposite directions.
    ''' </summary>
    Private Sub AnimatedButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        mouseInside = True
        tmrOn.Enabled = True

        tmrOut.Enabled = False

    End Sub

    ''' <summary>
    ''' Also handles SizeChanged, so a resize fades the glow out as if the pointer had left, unless
    ''' a press is under way.
    ''' </summary>
    Private Sub AnimatedButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged, Me.MouseLeave
        mouseInside = False

        If Not mouseIsDown Then
            tmrOn.Enabled = False
            tmrOut.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Only the left button counts. The glow and shade jump straight to their maxima instead of
    ''' animating, and tmrOn stops so its ticks cannot overwrite the pressed status.
    ''' </summary>
    Private Sub AnimatedButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button = MouseButtons.Left Then
            mouseIsDown = True
            tmrOn.Enabled = False
            glowAlpha = 255
            shadeLevel = 96
            SetStatus(Resources2.ResourceStrings.zuo(18708))
        End If

    End Sub
    ''' <summary>
    ''' The press flag clears for any button, but only a left release restarts an animation: a fade
    ''' back in if the pointer is still inside, a fade-out otherwise.
    ''' </summary>
    Private Sub AnimatedButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        mouseIsDown = False
        If mouseInside Then
            If e.Button = MouseButtons.Left Then
                tmrOn.Enabled = True
                tmrOut.Enabled = False
            End If
        Else
            If e.Button = MouseButtons.Left Then
                tmrOn.Enabled = False
                tmrOut.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws into a fresh bitmap and copies it to the screen with one DrawImage, so the layered
    ''' fills never appear half drawn; every GDI+ object created here is disposed at the end.
    ''' </summary>
    Private Sub AnimatedButton_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim borderPath As Drawing2D.GraphicsPath
        Dim borderPen As Pen
        Dim buffer As Bitmap
        Dim screenGraphics As Graphics, bufferGraphics As Graphics
        Dim bottomBrush As SolidBrush
        Dim topBrush As Drawing2D.LinearGradientBrush
        Dim whiteBrush As SolidBrush
        Dim glowPath1 As Drawing2D.GraphicsPath, glowPath2 As Drawing2D.GraphicsPath, glowPath3 As Drawing2D.GraphicsPath
        Dim glowPen1 As Pen, glowPen2 As Pen, glowPen3 As Pen
        Dim outerRect As Rectangle, glowRect1 As Rectangle, glowRect2 As Rectangle, glowRect3 As Rectangle, bottomRect As Rectangle, topRect As Rectangle, innerRect As Rectangle, textRect As Rectangle
        Dim textFormat As StringFormat
        Dim alpha As Integer
        Dim textBrush As SolidBrush
        Dim textPath As Drawing2D.GraphicsPath
        Dim pressedBrush As SolidBrush = Nothing

        buffer = New Bitmap(Width, Height)
        bufferGraphics = Graphics.FromImage(buffer)
        bufferGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        outerRect = New Rectangle(0, 0, Width - 1, Height - 1)
        ' The top band takes two fifths of the height. For Height 30 it is 12 pixels tall starting
        ' at y 1, and the bottom band starts at y 12 with height 16, so the two overlap by one
        ' row.
        topRect = New Rectangle(1, 1, Width - 3, CInt(Int(Height / 5 * 2)))
        bottomRect = New Rectangle(1, topRect.Bottom - 1, Width - 3, Height - topRect.Height - 2)
        innerRect = New Rectangle(1, 1, Width - 3, Height - 3)
        borderPen = New Pen(accentColor)
        whiteBrush = New SolidBrush(Color.White)
        borderPath = CreateRoundedPath(outerRect, 3)
        bufferGraphics.DrawPath(borderPen, borderPath)
        bufferGraphics.FillRectangle(whiteBrush, innerRect)
        ' The text box starts one pixel up and to the left; the pressed branch moves it back by
        ' one, which shifts the caption down and right while pressed.
        textRect = New Rectangle(-1, -1, Width, Height)
        textFormat = New StringFormat()
        textFormat.Alignment = StringAlignment.Center
        textFormat.LineAlignment = StringAlignment.Center
        textPath = New Drawing2D.GraphicsPath()
        textBrush = New SolidBrush(Color.FromArgb(fillAlpha, fillColor))

        ' In the pressed state, a silver base under both bands and the shaded alphas make the
        ' button look sunk.
        If statusText = Resources2.ResourceStrings.zuo(18708) Then
            pressedBrush = New SolidBrush(Color.Silver)
            bufferGraphics.FillRectangle(pressedBrush, innerRect)
            topBrush = New Drawing2D.LinearGradientBrush(topRect, Color.White, Color.FromArgb(gradientStart - shadeLevel, accentColor), Drawing2D.LinearGradientMode.Vertical)
            bufferGraphics.FillRectangle(topBrush, topRect)
            bottomBrush = New SolidBrush(Color.FromArgb(baseAlpha - shadeLevel, accentColor))
            bufferGraphics.FillRectangle(bottomBrush, bottomRect)
            textRect.Offset(1, 1)
        ElseIf statusText = Resources2.ResourceStrings.zuo(18726) Then
            topBrush = New Drawing2D.LinearGradientBrush(topRect, Color.White, Color.FromArgb(gradientStart - shadeLevel, accentColor), Drawing2D.LinearGradientMode.Vertical)
            bufferGraphics.FillRectangle(topBrush, topRect)
            bottomBrush = New SolidBrush(Color.FromArgb(baseAlpha - shadeLevel, accentColor))
            bufferGraphics.FillRectangle(bottomBrush, bottomRect)
            textRect.Offset(0, 0)
        Else
            topBrush = New Drawing2D.LinearGradientBrush(topRect, Color.White, Color.FromArgb(gradientStart, accentColor), Drawing2D.LinearGradientMode.Vertical)
            bufferGraphics.FillRectangle(topBrush, topRect)
            bottomBrush = New SolidBrush(Color.FromArgb(baseAlpha - shadeLevel, accentColor))
            bufferGraphics.FillRectangle(bottomBrush, bottomRect)
            textRect.Offset(0, 0)
        End If

        ' Color.FromArgb rejects an alpha above 255, so the 256 that tmrOn_Tick can reach is
        ' capped here, and the capped value is stored back in the field.
        If glowAlpha >= 256 Then
            glowAlpha = 255
        End If

        alpha = glowAlpha
        If alpha < 0 Then
            alpha = 0
        End If
        glowRect1 = New Rectangle(0, 0, Width - 1, Height - 1)
        glowPen1 = New Pen(Color.FromArgb(alpha, accentColor))
        glowPath1 = CreateRoundedPath(glowRect1, 3)
        bufferGraphics.DrawPath(glowPen1, glowPath1)

        ' Each inner ring fades in only past a threshold: its alpha is max(glowAlpha, 96) minus
        ' 96, and the third ring uses 160 the same way. At glowAlpha 255 the three rings get 255,
        ' 159 and 95; at 128 they get 128, 32 and 0.
        alpha = glowAlpha
        If alpha < 96 Then
            alpha = 96
        End If
        glowRect2 = New Rectangle(1, 1, Width - 3, Height - 3)
        glowPen2 = New Pen(Color.FromArgb(alpha - 96, accentColor))
        glowPath2 = CreateRoundedPath(glowRect2, 2)
        bufferGraphics.DrawPath(glowPen2, glowPath2)

        alpha = glowAlpha
        If alpha < 160 Then
            alpha = 160
        End If
        glowRect3 = New Rectangle(2, 2, Width - 5, Height - 5)
        glowPen3 = New Pen(Color.FromArgb(alpha - 160, accentColor))
        glowPath3 = CreateRoundedPath(glowRect3, 1)
        bufferGraphics.DrawPath(glowPen3, glowPath3)

        ' The caption is added as a path and filled with textBrush, so its colour carries
        ' fillAlpha.
        textPath.AddString(captionText, Font.FontFamily, CInt(Font.Style), Font.Size, textRect, textFormat)
        bufferGraphics.FillPath(textBrush, textPath)
        screenGraphics = e.Graphics
        screenGraphics.DrawImage(buffer, 0, 0)
        textPath.Dispose()
        textBrush.Dispose()
        textFormat.Dispose()
        glowPath1.Dispose()
        glowPath2.Dispose()
        glowPath3.Dispose()
        glowPen1.Dispose()
        glowPen2.Dispose()
        glowPen3.Dispose()
        topBrush.Dispose()
        bottomBrush.Dispose()
        ' pressedBrush exists only when the pressed branch ran.
        If pressedBrush IsNot Nothing Then
            pressedBrush.Dispose()
        End If
        whiteBrush.Dispose()
        borderPath.Dispose()
        borderPen.Dispose()
        bufferGraphics.Dispose()
        buffer.Dispose()
    End Sub
    ''' <summary>
    ''' Starting from 0, glowAlpha climbs 16, 32 up to 256 and shadeLevel 6 up to 96 over 16 ticks.
    ''' The 17th tick takes both else branches, stops the timer and pins the values at 255 and 96;
    ''' either counter reaching its limit stops the timer.
    ''' </summary>
    Private Sub tmrOn_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOn.Tick
        If glowAlpha < 255 Then
            glowAlpha += 16
        Else
            tmrOn.Enabled = False
            glowAlpha = 255
        End If

        If shadeLevel < 96 Then
            shadeLevel += 6
        Else
            tmrOn.Enabled = False
            shadeLevel = 96
        End If

        SetStatus(Resources2.ResourceStrings.zuo(18726))
    End Sub
    ''' <summary>
    ''' Starting from 255 and 96, glowAlpha falls to 15 and shadeLevel to 6 after 15 ticks. On the
    ''' 16th tick glowAlpha is set to 0, which stops the timer, and the shade branch brings
    ''' shadeLevel to 0 on the same tick.
    ''' </summary>
    Private Sub tmrOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOut.Tick
        If glowAlpha > 16 Then
            glowAlpha -= 16
        Else
            tmrOut.Enabled = False
            glowAlpha = 0
        End If

        If shadeLevel > 0 Then
            shadeLevel -= 6
        Else
            tmrOut.Enabled = False
            shadeLevel = 0
        End If

        ' Paint's else branch treats this status the same as the initial one.
        SetStatus(Resources2.ResourceStrings.zuo(18740))
    End Sub
End Class
End Namespace
