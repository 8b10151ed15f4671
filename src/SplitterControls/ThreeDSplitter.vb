' A Splitter that paints its own background: a light-to-dark gradient fill, a centered row or
' column of small three-tone dots, and a one-pixel outline. Each appearance property stores its
' value and calls Invalidate, so any change is repainted. The constructor sets defaults, picks a
' resize cursor from the docking side, and subscribes to dock, system-color and resize events.
' OnPaintBackground chooses the layout from Dock: Left/Right draws a vertical dot column,
' Top/Bottom a horizontal row, and any other dock draws only the base background and outline.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace SplitterControls
    <Description("3D Splitter")> <ToolboxBitmap(GetType(Splitter))> <ToolboxItem(True)> _
    Friend Class ThreeDSplitter
        Inherits Splitter

        <Description("Splitter için açık renk")> <Category("MT Kontrol")> <DefaultValue(GetType([Color]), "ProfessionalColors.SeparatorLight")> <Browsable(True)> _
        Public Property SeparatorLightColor() As Color
            Get
                Return _separatorLightColor
            End Get
            Set(value As Color)
                _separatorLightColor = value
                Invalidate()
            End Set
        End Property
        Private _separatorLightColor As Color

        <Category("MT Kontrol")> <Browsable(True)> <DefaultValue(GetType([Color]), "ProfessionalColors.SeparatorDark")> <Description("Splitter için koyu renk")> _
        Public Property SeparatorDarkColor() As Color
            Get
                Return _separatorDarkColor
            End Get
            Set(value As Color)
                _separatorDarkColor = value
                Invalidate()
            End Set
        End Property
        Private _separatorDarkColor As Color

        <DefaultValue(GetType([Color]), "ProfessionalColors.SeparatorDark")> <Category("MT Kontrol")> <Description("Splitter dış çizgi rengi")> <Browsable(True)> _
        Public Property OutlineColor() As Color
            Get
                Return _outlineColor
            End Get
            Set(value As Color)
                _outlineColor = value
                Invalidate()
            End Set
        End Property
        Private _outlineColor As Color

        <Browsable(True)> <DefaultValue(5)> <Category("MT Kontrol")> <Description("Splitter içerisindeki nokta sayısı")> _
        Public Property DotCount() As Integer
            Get
                Return _dotCount
            End Get
            Set(value As Integer)
                ' No range check is made: zero or a negative count skips the dot loop, and a count
                ' too large for the length gives a negative start offset, so dots begin off the
                ' control.
                _dotCount = value
                Invalidate()
            End Set
        End Property
        Private _dotCount As Integer

        <Browsable(True)> <Category("MT Kontrol")> <Description("Splitter boyama açısı")> _
        Public Property GradientAngle() As Single
            Get
                Return _gradientAngle
            End Get
            Set(value As Single)
                _gradientAngle = value
                Invalidate()
            End Set
        End Property
        Private _gradientAngle As Single

        Public Sub New()
            MyBase.New()
            _separatorLightColor = ProfessionalColors.SeparatorLight
            _separatorDarkColor = ProfessionalColors.SeparatorDark
            _outlineColor = Color.Transparent
            _dotCount = 5
            _gradientAngle = 90.0F

            ' A 4 by 100 default size fits the vertical layout that the default Left dock
            ' produces.
            Size = New Size(4, 100)
            ' The cursor must be set here because DockChanged does not fire for the initial Dock
            ' value.
            UpdateCursor()

            AddHandler DockChanged, Sub() UpdateCursor()
            ' Both separator colors are reset to the current ProfessionalColors through their
            ' setters, so any custom colors are overwritten and the control repaints; OutlineColor
            ' is left unchanged.
            AddHandler SystemColorsChanged, Sub()
                                                SeparatorDarkColor = ProfessionalColors.SeparatorDark
                                                SeparatorLightColor = ProfessionalColors.SeparatorLight
                                            End Sub
            ' Dot positions are computed from the current size, so every resize needs a full
            ' repaint.
            AddHandler Resize, Sub(sender, args) Invalidate()
        End Sub

        Private Sub UpdateCursor()
            ' Fill and None match neither branch and get the default arrow cursor.
            Dim isVertical As Boolean = Dock = DockStyle.Left OrElse Dock = DockStyle.Right
            If isVertical Then
                Cursor = Cursors.SizeWE
            Else
                Dim isHorizontal As Boolean = Dock = DockStyle.Bottom OrElse Dock = DockStyle.Top
                If isHorizontal Then
                    Cursor = Cursors.SizeNS
                Else
                    Cursor = Cursors.Default
                End If
            End If
        End Sub

        ' 3D Görünüm sağlamak için OnPaintBackground metodunu override et.
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            ' Varsayılan paint fonksiyonunu çağır.
            MyBase.OnPaintBackground(e)

            ' clientrectangle'ı kullan. 
            Dim bounds As Rectangle = ClientRectangle
            ' LinearGradientBrush cannot be built on an empty rectangle, so a zero-width or
            ' zero-height control draws nothing beyond the base background.
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then
                Return
            End If

            ' These brushes are created without Using and are disposed at the end of the method.
            Dim darkBrush As Brush = New SolidBrush(SeparatorDarkColor)
            Dim lightBrush As Brush = New SolidBrush(SeparatorLightColor)

            If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                ' Gradient color
                Using gradientBrush As New LinearGradientBrush(bounds, SeparatorLightColor, SeparatorDarkColor, GradientAngle)
                    e.Graphics.FillRectangle(gradientBrush, bounds)
                End Using
                Dim spacing As Integer = 5
                Dim dotSize As Integer = 2
                ' The column is centered: height 100, DotCount 5, spacing 5 gives (100 - 25) / 2 =
                ' 37.5, which CInt rounds to 38.
                Dim y As Integer = CInt((bounds.Height - DotCount * spacing) / 2)
                ' For the default width 4 this is 2, so each 2-pixel dot sits in the right half.
                Dim x As Integer = CInt(Width / 2)
                For i As Integer = 0 To DotCount - 1
                    ' Each dot is three overlapping 2x2 squares: dark at y, light one pixel lower,
                    ' and GrayText one pixel higher drawn last on top, giving a raised look.
                    e.Graphics.FillRectangle(darkBrush, x, y, dotSize, dotSize)
                    e.Graphics.FillRectangle(lightBrush, x, y + 1, dotSize, dotSize)
                    e.Graphics.FillRectangle(SystemBrushes.GrayText, x, y - 1, dotSize, dotSize)
                    ' Move down
                    y += spacing
                Next
            ElseIf Dock = DockStyle.Bottom OrElse Dock = DockStyle.Top Then
                ' Gradient color
                Using gradientBrush As New LinearGradientBrush(bounds, SeparatorLightColor, SeparatorDarkColor, GradientAngle)
                    e.Graphics.FillRectangle(gradientBrush, bounds)
                End Using
                Dim spacing As Integer = 4
                Dim dotSize As Integer = 2
                ' Width 100, DotCount 5, spacing 4 gives (100 - 20) / 2 = 40 as the first dot's
                ' left edge.
                Dim x As Integer = CInt((bounds.Width - DotCount * spacing) / 2)
                ' Height 4 gives (4 - 1) / 2 = 1.5, which CInt rounds to 2.
                Dim y As Integer = CInt((bounds.Height - 1) / 2)
                For i As Integer = 0 To DotCount - 1
                    e.Graphics.FillRectangle(darkBrush, x, y, dotSize, dotSize)
                    ' Here the light square is offset diagonally and the GrayText square one pixel
                    ' right, rather than vertically as in the Left/Right layout.
                    e.Graphics.FillRectangle(lightBrush, x + 1, y + 1, dotSize, dotSize)
                    e.Graphics.FillRectangle(SystemBrushes.GrayText, x + 1, y, dotSize, dotSize)
                    x += spacing
                Next
            End If

            ' Outer color
            Using outlinePen As New Pen(OutlineColor)
                ' DrawRectangle covers one pixel more than the given size, so subtracting 1 keeps
                ' the right and bottom edges inside the control.
                e.Graphics.DrawRectangle(outlinePen, New Rectangle(0, 0, Width - 1, Height - 1))
            End Using

            ' SolidBrush implements IDisposable, so both checks pass and both brushes are
            ' released.
            If TypeOf darkBrush Is IDisposable Then
                darkBrush.Dispose()
            End If
            If TypeOf lightBrush Is IDisposable Then
                lightBrush.Dispose()
            End If
        End Sub
    End Class
End Namespace
