Imports System.Drawing.Drawing2D

Namespace i
    ''' <summary>
    ''' Owner-drawn tab strip. Each tab is a vertical gradient with a border, centred text that ends
    ''' in an ellipsis, and an optional close cross. Mouse tracking keeps a hot tab and a hot close
    ''' button, and a left button released over a cross closes that tab.
    ''' </summary>
    Friend Class BsTabControl
        Inherits TabControl

        ''' <summary>
        ''' Index of the tab under the pointer, or -1 for none. OnMouseMove sets it and OnMouseLeave
        ''' clears it. Drawing uses it only while HotTrack is on.
        ''' </summary>
        Private _hotIndex As Integer = -1
        ''' <summary>
        ''' Index of the tab whose close button is under the pointer, or -1 for none. That tab's
        ''' cross is drawn fully opaque.
        ''' </summary>
        Private _hotCloseIndex As Integer = -1

        Public Property PageColor As Color = Color.Transparent
        Public Property TabColor As Color = SystemColors.Control
        Public Property TabLightColor As Color = SystemColors.ControlLightLight
        Public Property SelectedTabColor As Color = SystemColors.Window
        Public Property SelectedTabLightColor As Color = SystemColors.Window
        Public Property HotTabColor As Color = SystemColors.ControlLight
        Public Property HotTabLightColor As Color = SystemColors.ControlLightLight
        Public Property BorderColor As Color = SystemColors.ControlDark
        Public Property BorderWidth As Integer = 1
        ''' <summary>
        ''' Pixels cut from the right of each tab's painted rectangle, which leaves a gap before the
        ''' next tab. Hit testing still uses the full GetTabRect, so clicks in the gap count for the
        ''' tab on its left.
        ''' </summary>
        Public Property TabSpacing As Integer = 0
        Public Property TextAntialias As Boolean = False
        Public Property SmoothingMode As SmoothingMode = SmoothingMode.Default
        Public Property ShowCloseButton As Boolean = True
        Public Property CloseButtonImage As Image
        Public Property CloseButtonSize As Size = New Size(14, 14)
        ''' <summary>
        ''' Added to the tab's right edge to place the close button. The default -4 puts the
        ''' button's right edge 4 pixels inside the tab.
        ''' </summary>
        Public Property CloseButtonOffset As Integer = -4
        ''' <summary>
        ''' Alpha of the drawn cross while it is not hovered. It goes to Color.FromArgb, which
        ''' throws outside 0–255. It is not used when CloseButtonImage is set.
        ''' </summary>
        Public Property CloseButtonAlpha As Integer = 255

        ''' <summary>
        ''' OwnerDrawFixed makes the control call OnDrawItem for every tab, so all tab painting
        ''' happens there.
        ''' </summary>
        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        ''' <summary>
        ''' Height of every tab, changed through ItemSize while its width is kept.
        ''' </summary>
        Public Property TabHeight As Integer
            Get
                Return ItemSize.Height
            End Get
            Set(ByVal value As Integer)
                ItemSize = New Size(ItemSize.Width, value)
            End Set
        End Property

        ''' <summary>
        ''' A page that hosts a form is closed through that form, and the page's own FormClosed
        ''' handler then removes it. Any other page is removed at once. An index out of range throws
        ''' from TabPages.
        ''' </summary>
        Public Sub CloseTab(ByVal index As Integer)
            Dim page As k.BindingTarget = TryCast(TabPages(index), k.BindingTarget)
            If page IsNot Nothing Then
                page.CloseForm()
            Else
                TabPages.RemoveAt(index)
            End If
        End Sub

        ''' <summary>
        ''' Example: a tab with Left 0, Right 100, Top 0 and Height 20, with a 14x14 button and
        ''' offset -4, gives left 100 - 4 - 14 = 82 and top (20 - 14) \ 2 = 3. The result is (82, 3,
        ''' 14, 14). Drawing, hovering and clicking all use this one rectangle.
        ''' </summary>
        Public Function GetCloseButtonBounds(ByVal index As Integer) As Rectangle
            Dim bounds As Rectangle = GetTabRect(index)
            Return New Rectangle(bounds.Right + CloseButtonOffset - CloseButtonSize.Width, bounds.Top + (bounds.Height - CloseButtonSize.Height) \ 2, CloseButtonSize.Width, CloseButtonSize.Height)
        End Function

        ''' <summary>
        ''' Linear scan over the tab rectangles. It returns -1 for a point on no tab, such as the
        ''' empty part of the strip.
        ''' </summary>
        Private Function GetTabIndexAt(ByVal location As Point) As Integer
            For index As Integer = 0 To TabCount - 1
                If GetTabRect(index).Contains(location) Then
                    Return index
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' A page takes PageColor when it is added. Changing PageColor later does not recolour
        ''' pages that are already in place.
        ''' </summary>
        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            If TypeOf e.Control Is TabPage Then
                e.Control.BackColor = PageColor
            End If
            MyBase.OnControlAdded(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            Dim bounds As Rectangle = GetTabRect(e.Index)
            bounds.Width -= TabSpacing
            ' Painting is skipped when TabSpacing is at least the tab's width, because
            ' LinearGradientBrush throws on a rectangle with zero width or height.
            If bounds.Width > 0 AndAlso bounds.Height > 0 Then
                Dim lightColor As Color = TabLightColor
                Dim baseColor As Color = TabColor
                ' Selection wins over hot tracking, so the selected tab keeps its own colours even
                ' under the pointer.
                If e.Index = SelectedIndex Then
                    lightColor = SelectedTabLightColor
                    baseColor = SelectedTabColor
                ElseIf HotTrack AndAlso e.Index = _hotIndex Then
                    lightColor = HotTabLightColor
                    baseColor = HotTabColor
                End If
                e.Graphics.SmoothingMode = SmoothingMode
                Using brush As New LinearGradientBrush(bounds, lightColor, baseColor, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(brush, bounds)
                End Using
                Using pen As New Pen(BorderColor, BorderWidth)
                    ' Width and height are shortened by BorderWidth so the right and bottom lines
                    ' stay inside the tab. With width 1, a tab 100 wide is outlined from x 0 to
                    ' 99.
                    e.Graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - BorderWidth, bounds.Height - BorderWidth)
                End Using

                Dim textBounds As Rectangle = bounds
                Dim closeBounds As Rectangle = GetCloseButtonBounds(e.Index)
                If ShowCloseButton Then
                    ' The text box ends where the close button starts, so the text centres in the
                    ' space to its left. In the example above that space is 82 wide.
                    textBounds.Width = closeBounds.Left - bounds.Left
                End If
                ' When this is False, the Graphics keeps whatever hint it already had.
                If TextAntialias Then
                    e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                End If
                Using format As New StringFormat()
                    format.Alignment = StringAlignment.Center
                    format.LineAlignment = StringAlignment.Center
                    format.Trimming = StringTrimming.EllipsisCharacter
                    format.FormatFlags = StringFormatFlags.NoWrap
                    Using brush As New SolidBrush(ForeColor)
                        e.Graphics.DrawString(TabPages(e.Index).Text, Font, brush, textBounds, format)
                    End Using
                End Using

                If ShowCloseButton Then
                    If CloseButtonImage IsNot Nothing Then
                        e.Graphics.DrawImage(CloseButtonImage, closeBounds)
                    Else
                        Dim alpha As Integer = CloseButtonAlpha
                        ' The hovered cross ignores CloseButtonAlpha and is drawn fully opaque.
                        If e.Index = _hotCloseIndex Then
                            alpha = 255
                        End If
                        ' Shrinks the box by 3 pixels on each side, so a 14x14 button gets an 8x8
                        ' cross whose lines run corner to corner.
                        closeBounds.Inflate(-3, -3)
                        Using pen As New Pen(Color.FromArgb(alpha, ForeColor), 2)
                            e.Graphics.DrawLine(pen, closeBounds.Left, closeBounds.Top, closeBounds.Right, closeBounds.Bottom)
                            e.Graphics.DrawLine(pen, closeBounds.Left, closeBounds.Bottom, closeBounds.Right, closeBounds.Top)
                        End Using
                    End If
                End If
            End If
            ' The base call raises DrawItem after the painting above, so any handler draws on top
            ' of it.
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim index As Integer = GetTabIndexAt(e.Location)
            Dim closeIndex As Integer = -1
            If index >= 0 AndAlso ShowCloseButton AndAlso GetCloseButtonBounds(index).Contains(e.Location) Then
                closeIndex = index
            End If
            ' Repaints only when the hot tab or hot cross has changed, so moving within one area
            ' causes no redraw. Invalidate repaints the whole control.
            If index <> _hotIndex OrElse closeIndex <> _hotCloseIndex Then
                _hotIndex = index
                _hotCloseIndex = closeIndex
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hotIndex = -1
            _hotCloseIndex = -1
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' The close happens on release, at the release point, whatever tab the press began on.
            If ShowCloseButton AndAlso e.Button = MouseButtons.Left Then
                Dim index As Integer = GetTabIndexAt(e.Location)
                If index >= 0 AndAlso GetCloseButtonBounds(index).Contains(e.Location) Then
                    CloseTab(index)
                End If
            End If
        End Sub
    End Class
End Namespace
