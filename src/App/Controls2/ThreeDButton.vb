' A small painted button that draws either a bar with a downward arrow or a cross glyph in its
' ForeColor, centred in the client area. The constructor enables a transparent background and
' loads the three edge colours from their system defaults. Each colour property has matching
' ShouldSerialize and Reset members, which the designer finds by name. Mouse enter and leave flip
' the hot flag and repaint, and OnPaint reads the style field to choose the glyph.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace App.Controls2
Partial Friend Class ThreeDButton

#Region "基类 Control 的派生类"

    Public Sub New()
        InitializeComponent()
        Me.SuspendLayout()
        ' Transparent support has to be enabled before BackColor is set to Transparent, because
        ' WinForms rejects a transparent back colour otherwise.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        ' Field initializers run before this body, so the default colour fields are already filled
        ' when these resets copy them.
        Me.ResetLightColor()
        Me.ResetShadowColor()
        Me.ResetDarkShadowColor()
        Me.ResumeLayout()
    End Sub

#Region "公共方法和属性 其它类可直接使用"

    ''' <summary>
    ''' 获取渲染模式
    ''' </summary>
    Friend Function GetRenderMode() As ToolStripRenderMode
        Return Me.renderMode
    End Function

    ''' <summary>
    ''' 设置渲染模式
    ''' </summary>
    Friend Sub SetRenderMode(value As ToolStripRenderMode)
        Me.renderMode = value
        ' The control repaints straight away so the new mode is shown.
        Me.Invalidate()
    End Sub
    Private renderMode As ToolStripRenderMode

    ''' <summary>
    ''' 获取按钮样式
    ''' </summary>
    Public Overloads Function GetStyle() As ButtonStyle
        Return Me.style
    End Function

    ''' <summary>
    ''' 设置按钮样式
    ''' </summary>
    Public Sub SetStyle2(value As ButtonStyle)
        Me.style = value
    End Sub
    ''' <summary>
    ''' OnPaint reads this field: Down draws the arrow glyph, and every other value draws the cross.
    ''' </summary>
    Private style As ButtonStyle

    ''' <summary>
    ''' 获取或设置高光颜色
    ''' </summary>
    <Browsable(True)> _
    <Category("Appearance")> _
    Public Property LightColor As Color
        Get
            Return Me.lightColorValue
        End Get
        Set(value As Color)
            Me.lightColorValue = value
        End Set
    End Property
    Private lightColorValue As Color

    ''' <summary>
    ''' 判断高光颜色是否需要序列化
    ''' </summary>
    Public Function ShouldSerializeLightColor() As Boolean
        ' Color equality also compares the known-colour identity, so a plain ARGB colour that
        ' matches the system colour still counts as changed and is serialized.
        Return Me.lightColorValue <> Me.defaultLightColor
    End Function

    ''' <summary>
    ''' 重置高光颜色为默认颜色
    ''' </summary>
    Public Sub ResetLightColor()
        Me.lightColorValue = Me.defaultLightColor
    End Sub

    ''' <summary>
    ''' 获取或设置阴影颜色
    ''' </summary>
    <Browsable(True)> _
    <Category("Appearance")> _
    Public Property ShadowColor As Color
        Get
            Return Me.shadowColorValue
        End Get
        Set(value As Color)
            Me.shadowColorValue = value
        End Set
    End Property
    Private shadowColorValue As Color

    ''' <summary>
    ''' 判断阴影颜色是否需要序列化
    ''' </summary>
    Public Function ShouldSerializeShadowColor() As Boolean
        Return Me.shadowColorValue <> Me.defaultShadowColor
    End Function

    ''' <summary>
    ''' 重置阴影颜色为默认颜色
    ''' </summary>
    Public Sub ResetShadowColor()
        Me.shadowColorValue = Me.defaultShadowColor
    End Sub

    ''' <summary>
    ''' 获取或设置深阴影颜色
    ''' </summary>
    <Browsable(True)> _
    <Category("Appearance")> _
    Public Property DarkShadowColor As Color
        Get
            Return Me.darkShadowColorValue
        End Get
        Set(value As Color)
            Me.darkShadowColorValue = value
        End Set
    End Property
    Private darkShadowColorValue As Color

    ''' <summary>
    ''' 判断深阴影颜色是否需要序列化
    ''' </summary>
    Public Function ShouldSerializeDarkShadowColor() As Boolean
        Return Me.darkShadowColorValue <> Me.defaultDarkShadowColor
    End Function

    ''' <summary>
    ''' 重置深阴影颜色为默认颜色
    ''' </summary>
    Public Sub ResetDarkShadowColor()
        Me.darkShadowColorValue = Me.defaultDarkShadowColor
    End Sub

#End Region

#Region "渲染时的一些内容"

    ''' <summary>
    ''' 处理OnPaint
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The arrow is a triangle 12 pixels wide and 7 tall, pointing down.
        Dim arrowPoints As Point() = New Point(2) {}
        arrowPoints(0) = New Point(0, 0)
        arrowPoints(1) = New Point(11, 0)
        arrowPoints(2) = New Point(5, 6)

        ' These twelve vertices trace one closed X outline inside an 11 by 9 box.
        Dim crossPoints As Point() = New Point(11) {}
        crossPoints(0) = New Point(0, 0)
        crossPoints(1) = New Point(2, 0)
        crossPoints(2) = New Point(5, 3)
        crossPoints(3) = New Point(8, 0)
        crossPoints(4) = New Point(10, 0)
        crossPoints(5) = New Point(6, 4)
        crossPoints(6) = New Point(10, 8)
        crossPoints(7) = New Point(8, 8)
        crossPoints(8) = New Point(5, 5)
        crossPoints(9) = New Point(2, 8)
        crossPoints(10) = New Point(0, 8)
        crossPoints(11) = New Point(4, 4)

        Dim rect As New Rectangle()
        rect.Size = New Size(Me.Width - 1, Me.Height - 1)

        If Me.hot Then
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.SmoothingMode = SmoothingMode.Default
        End If

        Dim path As New GraphicsPath()
        Dim matrix As New Matrix()
        ' The division here is floating point and CInt rounds halves to even. For a width of 20,
        ' (20-11)/2 gives 4.5, which becomes 4. For a height of 20, 4.5+1 gives 5.5, which becomes
        ' 6.
        Dim offsetX As Integer = CInt((Me.Width - 11) / 2)
        Dim offsetY As Integer = CInt((Me.Height - 11) / 2 + 1)

        If Me.style = ButtonStyle.Down Then
            Using brush As New SolidBrush(Me.ForeColor)
                ' The bar covers rows offsetY and offsetY+1. The arrow is shifted to offsetY+3,
                ' which leaves a one-row gap under the bar.
                e.Graphics.FillRectangle(brush, offsetX, offsetY, 11, 2)
                path.AddPolygon(arrowPoints)
                matrix.Translate(offsetX, offsetY + 3)
                path.Transform(matrix)
                e.Graphics.FillPolygon(brush, path.PathPoints)
            End Using
        Else
            path.AddPolygon(crossPoints)
            matrix.Translate(offsetX, offsetY)
            path.Transform(matrix)
            Using pen As New Pen(Me.ForeColor), brush As New SolidBrush(Me.ForeColor)
                ' The outline is drawn as well as filled, so the thin diagonal strokes keep full
                ' pixel edges.
                e.Graphics.DrawPolygon(pen, path.PathPoints)
                e.Graphics.FillPolygon(brush, path.PathPoints)
            End Using
        End If

        ' The path and the matrix are created without Using, so they are disposed here after both
        ' branches finish.
        path.Dispose()
        matrix.Dispose()
    End Sub

#End Region

#Region "处理鼠标移入移出时的变化"

    Private Sub ThreeDButton_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' The hot state only takes effect on the repaint that Invalidate queues.
        Me.hot = True
        Me.Invalidate()
    End Sub

    Private Sub ThreeDButton_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Me.hot = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' MouseEnter sets this flag and MouseLeave clears it. OnPaint checks it before drawing.
    ''' </summary>
    Private hot As Boolean = False

    ''' <summary>
    ''' 默认高光颜色
    ''' </summary>
    Private ReadOnly defaultLightColor As Color = SystemColors.ControlLightLight

    ''' <summary>
    ''' 默认阴影颜色
    ''' </summary>
    Private ReadOnly defaultShadowColor As Color = SystemColors.ControlDark

    ''' <summary>
    ''' 默认深阴影颜色
    ''' </summary>
    Private ReadOnly defaultDarkShadowColor As Color = SystemColors.ControlDarkDark

#End Region

#End Region

End Class
End Namespace
