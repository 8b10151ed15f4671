' Provides shared drawing helpers for tool strip rendering: a function that turns a two-color
' vertical gradient into a four-stop blended brush, and a palette class that picks colors by
' ToolStripRenderMode. The gradient function first paints the plain gradient into a one-pixel-wide
' scratch bitmap and reads pixel colors back, then rebuilds the brush's blend from those samples.
' Every palette method has the same shape: System mode yields a system or fixed color,
' Professional mode yields a ProfessionalColors or fixed color, and any other mode returns the
' caller's color untouched. One palette instance is kept at module level for shared use.
Imports System.Drawing.Drawing2D

Namespace ToolStripRendering
    Friend Module ToolStripHelpers
        ''' <summary>
        ''' Declared As Object, so calls made through this field are bound at run time instead of
        ''' being checked at compile time. The palette holds no state, so one shared instance can
        ''' serve every caller.
        ''' </summary>
        Friend DefaultColorPalette As Object = New ToolStripColorPalette

        ''' <summary>
        ''' Returns a brush that the caller owns and must dispose. rect.Height must be positive,
        ''' because both the one-pixel-wide bitmap and the gradient over rect need a nonzero height.
        ''' </summary>
        Friend Function CreateGradientBrush(ByVal rect As Rectangle, ByVal c As Color, ByVal c2 As Color) As LinearGradientBrush
            Dim bmp As Bitmap
            Dim g As Graphics
            Dim brush As LinearGradientBrush
            Dim cb As ColorBlend
            ' The plain two-color brush is built first so it can be sampled. Its blend is replaced
            ' further down, and this same object is the one returned.
            brush = New LinearGradientBrush(rect, c, c2, LinearGradientMode.Vertical)
            ' The scratch bitmap is one pixel wide and exactly rect.Height tall, so each row holds
            ' one step of the vertical gradient.
            bmp = New Bitmap(1, rect.Height)
            g = Graphics.FromImage(bmp)
            ' Shifting the origin up by rect.Y makes a fill that starts at rect.Y land on row 0.
            ' Bitmap row n then holds the gradient color n pixels below the top of rect.
            g.TranslateTransform(0, -rect.Y)
            g.FillRectangle(brush, New Rectangle(0, rect.Y, 1, rect.Height))
            ' Four stops are sampled from the painted column: the top row, the row one third down,
            ' the bottom row, and the one-third row again. With rect.Height 30, CInt(30 / 3) gives
            ' row 10 and the bottom is row 29. With a height of 4, 4 / 3 rounds to row 1.
            cb = New ColorBlend(4)
            cb.Colors(0) = bmp.GetPixel(0, 0)
            cb.Colors(1) = bmp.GetPixel(0, CInt(bmp.Height / 3))
            cb.Colors(2) = bmp.GetPixel(0, bmp.Height - 1)
            cb.Colors(3) = bmp.GetPixel(0, CInt(bmp.Height / 3))
            ' Stops 1 and 2 share position 0.335. The blend therefore runs from the top color to
            ' the one-third color over the upper third, jumps at once to the bottom color, and
            ' fades back to the one-third color at the bottom edge. For height 30 the step falls
            ' about 10 pixels below rect.Y.
            cb.Positions(0) = 0.0F
            cb.Positions(1) = 0.335F
            cb.Positions(2) = 0.335F
            cb.Positions(3) = 1.0F
            ' Assigning InterpolationColors overrides the brush's original two-color gradient. The
            ' sampling above had to come first because it reads the unmodified gradient.
            brush.InterpolationColors = cb
            ' Only the scratch graphics and bitmap are released here; the brush is returned live.
            g.Dispose()
            bmp.Dispose()
            Return brush
        End Function

        ''' <summary>
        ''' Each Resolve method takes the active render mode and a fallback color. Only System and
        ''' Professional are remapped; any other mode, such as Custom or ManagerRenderMode, returns
        ''' c unchanged, so a custom renderer keeps its own colors. No method reads or writes
        ''' instance state.
        ''' </summary>
        Friend Class ToolStripColorPalette

            ''' <summary>
            ''' Overflow color is transparent under System and takes the end stop of the
            ''' professional tool strip gradient under Professional.
            ''' </summary>
            Public Function ResolveOverflowColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                ' The comparison result is stored in matches and then reused for the second test.
                ' A mode equal to neither value falls through to the final Return.
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return Color.Transparent
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ToolStripGradientEnd
                End If
                Return c
            End Function

            ''' <summary>
            ''' Image margin mirrors the overflow mapping but takes the begin stop of the same
            ''' professional gradient.
            ''' </summary>
            Public Function ResolveImageMarginColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return Color.Transparent
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ToolStripGradientBegin
                End If
                Return c
            End Function

            ''' <summary>
            ''' Menu borders use the darkest control shade under System and the dark grip color
            ''' under Professional. For example, ResolveMenuBorderColor(ToolStripRenderMode.Custom,
            ''' Color.Red) returns Color.Red.
            ''' </summary>
            Public Function ResolveMenuBorderColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ControlDarkDark
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.GripDark
                End If
                Return c
            End Function

            ''' <summary>
            ''' Separators map to the darker control shade or to the professional dark separator
            ''' color.
            ''' </summary>
            Public Function ResolveSeparatorColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ControlDark
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.SeparatorDark
                End If
                Return c
            End Function

            ''' <summary>
            ''' Button border and checked colors both become ButtonHighlight under System. Under
            ''' Professional they take the begin and end of the selected-button gradient, so the two
            ''' differ only in that mode.
            ''' </summary>
            Public Function ResolveButtonBorderColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ButtonHighlight
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ButtonSelectedGradientBegin
                End If
                Return c
            End Function

            Public Function ResolveCheckedColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ButtonHighlight
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ButtonSelectedGradientEnd
                End If
                Return c
            End Function

            ''' <summary>
            ''' The drop-down color uses the hot-track color under System or the pressed-button
            ''' border under Professional.
            ''' </summary>
            Public Function ResolveDropDownColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.HotTrack
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ButtonPressedBorder
                End If
                Return c
            End Function

            ''' <summary>
            ''' Grip, menu item, pressed and selected colors all fall back to the plain control
            ''' color under System. Under Professional each uses a different professional color, and
            ''' grip and menu item take the begin and end of the pressed menu item gradient.
            ''' </summary>
            Public Function ResolveGripColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.Control
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.MenuItemPressedGradientBegin
                End If
                Return c
            End Function

            Public Function ResolveMenuItemColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.Control
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.MenuItemPressedGradientEnd
                End If
                Return c
            End Function

            Public Function ResolvePressedColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.Control
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ToolStripDropDownBackground
                End If
                Return c
            End Function

            Public Function ResolveSelectedColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.Control
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return ProfessionalColors.ToolStripGradientMiddle
                End If
                Return c
            End Function

            ''' <summary>
            ''' Border, highlight, background and gradient colors are transparent in both System and
            ''' Professional modes, so the passed color only shows through under other modes.
            ''' </summary>
            Public Function ResolveBorderColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return Color.Transparent
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Transparent
                End If
                Return c
            End Function

            Public Function ResolveHighlightColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return Color.Transparent
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Transparent
                End If
                Return c
            End Function

            ''' <summary>
            ''' Text color is the button highlight color under System and the fixed WhiteSmoke under
            ''' Professional, so it does not follow the professional palette.
            ''' </summary>
            Public Function ResolveTextColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ButtonHighlight
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.WhiteSmoke
                End If
                Return c
            End Function

            Public Function ResolveBackgroundColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return Color.Transparent
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Transparent
                End If
                Return c
            End Function

            Public Function ResolveGradientColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return Color.Transparent
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Transparent
                End If
                Return c
            End Function

            ''' <summary>
            ''' Shadow matches the text mapping under System but uses fixed LightGray under
            ''' Professional.
            ''' </summary>
            Public Function ResolveShadowColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ButtonHighlight
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.LightGray
                End If
                Return c
            End Function

            ''' <summary>
            ''' Arrow and disabled colors keep a system color under System but turn transparent
            ''' under Professional, so anything drawn with them in that mode is not visible.
            ''' </summary>
            Public Function ResolveArrowColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ControlDark
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Transparent
                End If
                Return c
            End Function

            Public Function ResolveDisabledColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.GrayText
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Transparent
                End If
                Return c
            End Function

            ''' <summary>
            ''' Status, light and dark colors all become fixed Gray under Professional. Under System
            ''' they use the hot-track, control text and gray text colors respectively.
            ''' </summary>
            Public Function ResolveStatusColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.HotTrack
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Gray
                End If
                Return c
            End Function

            Public Function ResolveLightColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ControlText
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Gray
                End If
                Return c
            End Function

            Public Function ResolveDarkColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.GrayText
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Gray
                End If
                Return c
            End Function

            ''' <summary>
            ''' Accent follows control text under System and uses fixed Firebrick under
            ''' Professional. Firebrick is the only fixed color in the palette that is not
            ''' transparent or a gray.
            ''' </summary>
            Public Function ResolveAccentColor(ByVal m As ToolStripRenderMode, ByVal c As Color) As Color
                Dim matches As Boolean = m = ToolStripRenderMode.System
                If matches Then
                    Return SystemColors.ControlText
                End If
                matches = m = ToolStripRenderMode.Professional
                If matches Then
                    Return Color.Firebrick
                End If
                Return c
            End Function
        End Class
    End Module
End Namespace
