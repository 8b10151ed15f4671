Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace BS.NavigationBar
    ''' <summary>
    ''' Each child NaviBand is one band. Only the active band is shown, below a 27-pixel header that
    ''' carries its text, and up to VisibleLargeButtons buttons of 32 pixels each are stacked at the
    ''' bottom, one per band in child order.
    ''' </summary>
    Friend Class NaviBar
        Inherits Panel
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 27
        Private Const ButtonHeight As Integer = 32

        Private _activeBand As NaviBand
        Private _layoutStyle As NaviLayoutStyle = NaviLayoutStyle.Flat
        ''' <summary>
        ''' The button count used everywhere is Math.Min of this value and the number of bands, so
        ''' bands past that count get no button.
        ''' </summary>
        Private _visibleLargeButtons As Integer = 1
        ''' <summary>
        ''' While True, OnLayout returns early. This lets a designer add bands between BeginInit and
        ''' EndInit without any layout passes in between.
        ''' </summary>
        Private _initializing As Boolean

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property ActiveBand As NaviBand
            Get
                Return _activeBand
            End Get
            Set(ByVal value As NaviBand)
                _activeBand = value
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Public Property LayoutStyle As NaviLayoutStyle
            Get
                Return _layoutStyle
            End Get
            Set(ByVal value As NaviLayoutStyle)
                _layoutStyle = value
                Invalidate()
            End Set
        End Property

        Public Property VisibleLargeButtons As Integer
            Get
                Return _visibleLargeButtons
            End Get
            Set(ByVal value As Integer)
                _visibleLargeButtons = value
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Bands As NaviBand()
            Get
                ' Rebuilt from Controls on every call, so a band's index here is also its button
                ' position.
                Return Controls.OfType(Of NaviBand)().ToArray()
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            ' If no band was made active while initializing, the first child band becomes active.
            ' With no bands, it stays Nothing.
            If _activeBand Is Nothing AndAlso Bands.Length > 0 Then
                _activeBand = Bands(0)
            End If
            PerformLayout()
            Invalidate()
        End Sub

        Private Function GetButtonBounds(ByVal position As Integer) As Rectangle
            Dim count As Integer = Math.Min(_visibleLargeButtons, Bands.Length)
            ' Buttons stack upward from the bottom border. For example, with Height 200, 3 bands
            ' and 2 visible buttons, count is 2: position 0 has top 200-1-64=135, and position 1
            ' has top 167 and ends at 199.
            Return New Rectangle(1, Height - 1 - (count - position) * ButtonHeight, Width - 2, ButtonHeight)
        End Function

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            If _initializing Then
                Return
            End If
            Dim count As Integer = Math.Min(_visibleLargeButtons, Bands.Length)
            ' The band fills the space between the header and the buttons. Height 200 with 2
            ' buttons gives 200-27-64-1=108; a very short bar clamps this to 0.
            Dim bandHeight As Integer = Math.Max(0, Height - HeaderHeight - count * ButtonHeight - 1)
            For Each band As NaviBand In Bands
                ' Every band gets the same bounds, and only the active one is visible.
                band.Visible = band Is _activeBand
                band.SetBounds(1, HeaderHeight, Math.Max(0, Width - 2), bandHeight)
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' Only the first NaviBand added becomes active. Later additions leave the choice
            ' alone.
            If _activeBand Is Nothing AndAlso TypeOf e.Control Is NaviBand Then
                _activeBand = DirectCast(e.Control, NaviBand)
            End If
        End Sub

        Private Sub FillArea(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal selected As Boolean)
            ' Empty rectangles are skipped, because LinearGradientBrush throws ArgumentException
            ' when the width or height is zero.
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then
                Return
            End If
            If _layoutStyle = NaviLayoutStyle.Gradient Then
                Dim lightColor As Color = Color.FromArgb(240, 250, 250)
                Dim baseColor As Color = Color.FromArgb(141, 178, 227)
                ' In Gradient style the selected button gets a lighter bottom colour. In Flat
                ' style it uses ControlLight instead of ControlDark.
                If selected Then
                    baseColor = Color.FromArgb(191, 219, 254)
                End If
                Using brush As New LinearGradientBrush(bounds, lightColor, baseColor, LinearGradientMode.Vertical)
                    g.FillRectangle(brush, bounds)
                End Using
            Else
                Dim color As Color = SystemColors.ControlDark
                If selected Then
                    color = SystemColors.ControlLight
                End If
                Using brush As New SolidBrush(color)
                    g.FillRectangle(brush, bounds)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim header As New Rectangle(0, 0, Width, HeaderHeight)
            FillArea(e.Graphics, header, False)
            Using format As New StringFormat()
                format.LineAlignment = StringAlignment.Center
                format.Trimming = StringTrimming.EllipsisCharacter
                format.FormatFlags = StringFormatFlags.NoWrap
                Using boldFont As New Font(Font, FontStyle.Bold), brush As New SolidBrush(ForeColor)
                    If _activeBand IsNot Nothing Then
                        ' The header shows the active band's text, trimmed with an ellipsis on one
                        ' line.
                        e.Graphics.DrawString(_activeBand.Text, boldFont, brush, New RectangleF(4, 0, Width - 8, HeaderHeight), format)
                    End If
                    Dim items As NaviBand() = Bands
                    For position As Integer = 0 To Math.Min(_visibleLargeButtons, items.Length) - 1
                        Dim bounds As Rectangle = GetButtonBounds(position)
                        ' A button is filled as selected when its band is the active one.
                        FillArea(e.Graphics, bounds, items(position) Is _activeBand)
                        Dim textLeft As Integer = 6
                        If items(position).SmallImage IsNot Nothing Then
                            ' The 16x16 icon is centred vertically: (32-16)\2 = 8 pixels below the
                            ' button's top. The text then starts at 28 instead of 6.
                            e.Graphics.DrawImage(items(position).SmallImage, New Rectangle(6, bounds.Top + (ButtonHeight - 16) \ 2, 16, 16))
                            textLeft = 28
                        End If
                        e.Graphics.DrawString(items(position).Text, boldFont, brush, New RectangleF(textLeft, bounds.Top, Width - textLeft - 4, ButtonHeight), format)
                    Next
                End Using
            End Using
            Using pen As New Pen(SystemColors.ControlDark)
                ' The border is drawn last, so it sits over the header and button fills.
                e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim items As NaviBand() = Bands
            ' Clicks are tested against the same GetButtonBounds as painting. Setting ActiveBand
            ' runs layout and a repaint.
            For position As Integer = 0 To Math.Min(_visibleLargeButtons, items.Length) - 1
                If GetButtonBounds(position).Contains(e.Location) Then
                    ActiveBand = items(position)
                End If
            Next
        End Sub
    End Class
End Namespace
