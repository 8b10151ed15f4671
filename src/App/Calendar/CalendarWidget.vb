' Draws a calendar tile that shows today's month name, day number and weekday, all read from the
' clock each time it paints. Panel1 is painted as a flat theme-colored card with a one-pixel
' border, and Panel2 draws three centered text lines on top. The Icon and Title properties pass
' straight through to Panel3's background image and Label1's text. Resizing Panel2 forces a full
' repaint, so the centered positions are worked out again from the new size.
#Region "Imports"
Option Explicit On
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
#End Region

Namespace App.Calendar
Friend Class CalendarWidget
#Region "Constructor"
    ''' <summary>
    ''' The properties and paint handlers use Panel1, Panel2, Panel3 and Label1, so those controls
    ''' have to be set up by the time InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

    <Category("BSProperty")> _
    <Description("图标.")> _
    Public Property Icon As Image
        Get
            Return Me.myImage
        End Get
        Set(ByVal value As Image)
            ' The setter keeps the image for the getter and also shows it at once as Panel3's
            ' background, so assigning Nothing clears that background.
            Me.myImage = value
            Me.Panel3.BackgroundImage = Me.myImage
        End Set
    End Property
    Private myImage As Object
    ''' <summary>
    ''' Panel1_Paint reads this value on every paint, for both the fill and the border, so a new
    ''' BorderColor shows up on Panel1's next repaint.
    ''' </summary>
    Private myThemeColor As Color = Color.FromArgb(80, 200, 200)
    <Description("文本说明.")> _
    <Category("BSProperty")> _
    Public Property BorderColor() As Color
        Get
            Return myThemeColor
        End Get
        Set(ByVal value As Color)
            myThemeColor = value
        End Set
    End Property
    <Category("BSProperty")> _
    <Description("文本说明.")> _
    Public Property Title As String
        Get
            ' No separate field backs the title; Label1's text is the single place it is stored.
            Return Me.Label1.Text
        End Get
        Set(ByVal value As String)
            Me.Label1.Text = value
        End Set
    End Property
    Private Overloads Sub Panel1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel1.Paint
        Dim g As Graphics = e.Graphics

        'border
        Dim pen As New Pen(Me.myThemeColor, 1.0F)

        'background
        Dim rect As New Rectangle(0, 0, Me.Panel1.Width - 1, Me.Panel1.Height - 1)
        ' Both gradient colors are the theme color, so the result is a solid fill.
        Dim lineargradientbrush As New LinearGradientBrush(rect, Me.myThemeColor, Me.myThemeColor, LinearGradientMode.BackwardDiagonal)

        With g
            .Clear(Color.FromArgb(250, 250, 250))
            .CompositingMode = CompositingMode.SourceOver
            .CompositingQuality = CompositingQuality.HighQuality
            .InterpolationMode = InterpolationMode.HighQualityBicubic
            .PixelOffsetMode = PixelOffsetMode.HighSpeed
            .SmoothingMode = SmoothingMode.HighQuality
            .TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            .FillRectangle(lineargradientbrush, rect)
            .DrawRectangle(pen, rect)
        End With

        ' The brush and pen are created on each paint and disposed here once drawing is finished.
        lineargradientbrush.Dispose()
        pen.Dispose()
    End Sub
    Private Overloads Sub Panel2_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel2.Paint
        Dim g As Graphics = e.Graphics

        'draw text
        Try
            Dim titleFont As New Font("微软雅黑", 18, FontStyle.Bold)
            Dim titleSize As SizeF = g.MeasureString(GetMonthNameText(), titleFont)
            ' The text is centered horizontally by hand: with a 200-pixel panel and an 80-pixel
            ' title, titleX = 100 - 40 = 60. The title always sits 5 pixels below the top.
            Dim titleX As Single = Me.Panel2.Width / 2.0F - titleSize.Width / 2.0F
            Dim titleY As Single = 5
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim format As StringFormat = sf
            Dim titleRect As New RectangleF(titleX, titleY, titleSize.Width, titleSize.Height)
            Dim solidbrush As New SolidBrush(Color.Black)
            Try
                g.DrawString(GetMonthNameText(), titleFont, solidbrush, titleRect, format)
            Finally
                If (Not solidbrush Is Nothing) Then
                    solidbrush.Dispose()
                End If
                titleFont.Dispose()
                sf.Dispose()
            End Try
        Catch ex As Exception
        End Try

        Try
            Dim dayFont As New Font("微软雅黑", 40, FontStyle.Bold)
            Dim daySize As SizeF = g.MeasureString(Now.Day.ToString, dayFont)
            ' The horizontal center comes from the widget's own Width, while the vertical center
            ' comes from Panel2's height; for a height of 150 and a text height of 60, dayY = 75 -
            ' 30 = 45.
            Dim dayX As Single = Me.Width / 2.0F - daySize.Width / 2.0F
            Dim dayY As Single = Me.Panel2.Height / 2.0F - daySize.Height / 2.0F
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim format As StringFormat = sf
            Dim rect As New RectangleF(dayX, dayY, daySize.Width, daySize.Height)
            Dim solidbrush As New SolidBrush(Color.Black)
            Try
                g.DrawString(Now.Day.ToString, dayFont, solidbrush, rect, format)
            Finally
                If (Not solidbrush Is Nothing) Then
                    solidbrush.Dispose()
                End If
                dayFont.Dispose()
                sf.Dispose()
            End Try
        Catch ex As Exception
        End Try

        Try
            Dim weekdayFont As New Font("微软雅黑", 15, FontStyle.Bold)
            ' DayOfWeek.ToString gives the English enum name, for example "Monday".
            Dim weekdaySize As SizeF = g.MeasureString(Now.DayOfWeek.ToString, weekdayFont)
            Dim weekdayX As Single = Me.Width / 2.0F - weekdaySize.Width / 2.0F
            ' The weekday sits 10 pixels above Panel2's bottom edge; for a height of 150 and a
            ' text height of 25, weekdayY = 115.
            Dim weekdayY As Single = Me.Panel2.Height - weekdaySize.Height - 10
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim format As StringFormat = sf
            Dim rect As New RectangleF(weekdayX, weekdayY, weekdaySize.Width, weekdaySize.Height)
            Dim solidbrush As New SolidBrush(Color.Black)
            Try
                g.DrawString(Now.DayOfWeek.ToString, weekdayFont, solidbrush, rect, format)
            Finally
                If (Not solidbrush Is Nothing) Then
                    solidbrush.Dispose()
                End If
                weekdayFont.Dispose()
                sf.Dispose()
            End Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Maps the current month number, 1 to 12, to its Chinese month name; for example, a date in
    ''' March gives "三月".
    ''' </summary>
    Private Function GetMonthNameText() As String
        Dim monthText As String
        Dim today As Date = Now
        Dim monthNumber As Long = today.Month
        Select Case monthNumber
            Case 1
                monthText = "一月"
            Case 2
                monthText = "二月"
            Case 3
                monthText = "三月"
            Case 4
                monthText = "四月"
            Case 5
                monthText = "五月"
            Case 6
                monthText = "六月"
            Case 7
                monthText = "七月"
            Case 8
                monthText = "八月"
            Case 9
                monthText = "九月"
            Case 10
                monthText = "十月"
            Case 11
                monthText = "十一月"
            Case 12
                monthText = "十二月"
            Case Else
                monthText = "一月"
        End Select
        Return monthText
    End Function


    ''' <summary>
    ''' Refresh invalidates the whole control and repaints it right away, so all three text lines
    ''' are measured and placed again for the new size.
    ''' </summary>
    Private Overloads Sub Panel2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Resize
        Refresh()
    End Sub
End Class
End Namespace
