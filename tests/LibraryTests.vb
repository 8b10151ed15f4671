Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.Win32

' The library pieces nothing in the program opens yet, used through their public members as a
' caller would. Texts read by id come from the test's own table.
Public Class LibraryTests
    ''' <summary>
    ''' Calls a protected On... method declared on Control through reflection, so the control's
    ''' handlers run as they would for a real event without any pointer or keyboard input. Invoke
    ''' dispatches virtually, so an override in the tested control is the one that runs.
    ''' </summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal name As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' The white back colour gives every pixel the control leaves unpainted a known value. DoEvents
    ''' handles the messages that showing the form queues. The caller owns the returned form, and
    ''' disposing it also disposes the control.
    ''' </summary>
    Private Shared Function Shown(ByVal c As Control) As Form
        Dim form As New Form With {.BackColor = Color.White}
        form.Controls.Add(c)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Renders the control at its current size into a new bitmap that the caller disposes. A
    ''' control with zero width or height makes the Bitmap constructor throw.
    ''' </summary>
    Private Shared Function Drawn(ByVal c As Control) As Bitmap
        Dim bmp As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
        Return bmp
    End Function

    <Fact>
    Public Sub FileAssociationRegistersLoadsAndRefreshesAType()
        ' The cleanup below relies on the type's key being named from the extension and the
        ' ".testfile" text.
        TestStrings.UseTable(New Dictionary(Of Integer, String) From {{13784, ".testfile"}, {13806, "icon"}, {13832, "shell"}, {13846, "open"}, {13858, "command"}, {13876, " -o"}})
        ' Each run gets a fresh eight-hex-digit extension, so it stays clear of real associations
        ' and of keys that an earlier failed run left behind.
        Dim ext As String = ".t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim info As New App.Settings.FileTypeInfo(ext) With {.ProgIdName = "Test file", .Description = "icon.ico", .CommandPath = "/usr/bin/app"}
        Try
            Assert.False(App.Registration.FileAssociation.IsRegistered(info))
            Assert.Null(App.Registration.FileAssociation.Load(ext))
            ' An extension key that another program made, without this program's type, loads as none
            ' and is not registered.
            Registry.ClassesRoot.CreateSubKey(ext).Close()
            Assert.Null(App.Registration.FileAssociation.Load(ext))
            Assert.False(App.Registration.FileAssociation.IsRegistered(info))
            ' Removes the bare key again, so Register starts with no extension key at all.
            Registry.ClassesRoot.DeleteSubKey(ext)

            App.Registration.FileAssociation.Register(info)
            Dim loaded As App.Settings.FileTypeInfo = App.Registration.FileAssociation.Load(ext)
            ' The four fields are compared as one array, so a failure shows all of them at once.
            Assert.Equal(New Object() {ext, "Test file", "icon.ico", "/usr/bin/app"}, New Object() {loaded.Extension, loaded.ProgIdName, loaded.Description, loaded.CommandPath})

            info.CommandPath = "/usr/bin/other"
            ' The answer is still True although the stored command differs, and the check stores
            ' the new path, as the next Load shows.
            Assert.True(App.Registration.FileAssociation.IsRegistered(info))
            Assert.Equal("/usr/bin/other", App.Registration.FileAssociation.Load(ext).CommandPath)
        Finally
            ' Passing False means a missing key is no error, so the cleanup works whether the test
            ' stopped before or after registering.
            Registry.ClassesRoot.DeleteSubKeyTree(ext, False)
            ' For the extension ".ta1b2c3d4" this removes the key "TA1B2C3D4.testfile".
            Registry.ClassesRoot.DeleteSubKeyTree(ext.Substring(1).ToUpper() & ".testfile", False)
        End Try
    End Sub

    <Fact>
    Public Sub PasswordCipherGivesTheTextBackOnlyWithItsKey()
        ' The Chinese characters check that the round trip keeps characters outside ASCII.
        Dim secret As String = New App.Crypto.PasswordCipher("k1").Encrypt("密码 pw1")

        Assert.NotEqual("密码 pw1", secret)
        Assert.Equal("密码 pw1", New App.Crypto.PasswordCipher("k1").Decrypt(secret))
        ' ThrowsAny also accepts subclasses. Decrypting with another key must fail rather than
        ' return some other text.
        Assert.ThrowsAny(Of Security.Cryptography.CryptographicException)(Function() New App.Crypto.PasswordCipher("k2").Decrypt(secret))
    End Sub

    <Fact>
    Public Sub CalendarCardPaintsItsHeaderInTheBorderColourAndTodaysDayBelow()
        Dim card As New App.Calendar.CalendarWidget With {.Title = "Today", .BorderColor = Color.Red, .Icon = New Bitmap(16, 16)}
        ' Mono draws no child controls into a parent's bitmap, so header and body are drawn each.
        Using form As Form = Shown(card), header As Bitmap = Drawn(card.Panel1), body As Bitmap = Drawn(card.Panel2)
            Assert.Equal("Today", card.Label1.Text)
            Assert.Same(card.Icon, card.Panel3.BackgroundImage)
            ' The point (200, 15) lies in the header, so the header must be at least 201 by 16
            ' pixels and exactly the border colour there.
            Assert.Equal(Color.Red.ToArgb(), header.GetPixel(200, 15).ToArgb())
            ' Scans every body pixel for one that is dark in red and green, which the drawn day
            ' gives against white. Blue is not checked.
            Assert.Contains(Enumerable.Range(0, body.Height).SelectMany(Function(y) Enumerable.Range(0, body.Width).Select(Function(x) body.GetPixel(x, y))), Function(p) p.R < 80 AndAlso p.G < 80)
        End Using
    End Sub

    <Fact>
    Public Sub ThreeDButtonDrawsACrossOrABarWithAnArrow()
        ' At 21 by 21 pixels the centre is (10, 10), and (10, 6) lies four pixels straight above
        ' it.
        Dim button As New App.Controls2.ThreeDButton With {.Size = New Size(21, 21), .ForeColor = Color.Black}
        Using form As Form = Shown(button)
            Using cross As Bitmap = Drawn(button)
                Assert.Equal(Color.Black.ToArgb(), cross.GetPixel(10, 10).ToArgb())
                Assert.NotEqual(Color.Black.ToArgb(), cross.GetPixel(10, 6).ToArgb())
            End Using
            button.SetStyle2(App.Controls2.ButtonStyle.Down)
            Using down As Bitmap = Drawn(button)
                ' In the Down style the point above the centre is painted as well as the centre,
                ' which the cross leaves empty.
                Assert.Equal(Color.Black.ToArgb(), down.GetPixel(10, 6).ToArgb())
                Assert.Equal(Color.Black.ToArgb(), down.GetPixel(10, 10).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub HoverKeyShowsItsCaptionAndStateImagesAndReportsAClick()
        Dim rest As New Bitmap(1, 1), hover As New Bitmap(1, 1), active As New Bitmap(1, 1)
        ' The checks below fix which property shows in which state: HoverImage at rest, LeaveImage
        ' once the pointer enters, and EnterImage while Active is true. Each bitmap is a separate
        ' object, so Assert.Same tells them apart.
        Dim key As New HoverControls.HoverLabelPanel With {.CaptionText = "7", .HoverImage = rest, .LeaveImage = hover, .EnterImage = active}
        Dim selected As Integer = 0
        AddHandler key.Selected, Sub(s, e) selected += 1
        Using form As Form = Shown(key)
            key.Refresh()
            Assert.Equal("7", key.Label1.Text)
            Assert.Same(rest, key.BackgroundImage)
            Raise(key, "OnMouseEnter", EventArgs.Empty)
            Assert.Same(hover, key.BackgroundImage)
            ' Active takes precedence over the hover state, because the pointer has not left but
            ' the active image shows.
            key.Active = True
            Assert.Same(active, key.BackgroundImage)
            ' The click goes to the inner Label1 rather than the key, and it still raises Selected
            ' exactly once.
            Raise(key.Label1, "OnClick", EventArgs.Empty)
            Assert.Equal(1, selected)
        End Using
    End Sub

    <Fact>
    Public Sub ImageButtonShowsItsCaptionIconAndStateImagesAndReportsAClick()
        Dim normal As New Bitmap(1, 1), hover As New Bitmap(1, 1), pressed As New Bitmap(1, 1), icon As New Bitmap(1, 1)
        Dim button As New ImageButtons.ImageButton With {.Caption = "Scan", .LabelColor = Color.Navy, .NormalImage = normal, .HoverImage = hover, .PressedImage = pressed, .FocusedImage = icon}
        Dim changed As Integer = 0
        AddHandler button.StateChanged, Sub(s, e) changed += 1
        Using form As Form = Shown(button)
            button.Refresh()
            ' Caption and LabelColor appear on Label1, the button's background starts as
            ' NormalImage, and FocusedImage shows as Panel2's background.
            Assert.Equal(New Object() {"Scan", Color.Navy, normal, icon}, New Object() {button.Label1.Text, button.Label1.ForeColor, button.BackgroundImage, button.Panel2.BackgroundImage})
            Raise(button, "OnMouseEnter", EventArgs.Empty)
            Assert.Same(hover, button.BackgroundImage)
            button.Selected = True
            Assert.Same(pressed, button.BackgroundImage)
            ' The count covers both the Selected change and this click on Panel2, and it must end
            ' at exactly one StateChanged.
            Raise(button.Panel2, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Assert.Equal(1, changed)
        End Using
    End Sub

    ' Whether the box's bottom row shows the colour on the screen (Xvfb) within a second of a repaint.
    Private Shared Function Underlined(ByVal box As Control, ByVal colour As Color) As Boolean
        ' Invalidate only queues a repaint, and the DoEvents in each pass lets it run. Fifty
        ' passes of 20 ms give the box about a second before the function returns False.
        box.Invalidate()
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            For i As Integer = 1 To 50
                Application.DoEvents()
                Threading.Thread.Sleep(20)
                ' Samples the screen under the box's bottom row at mid-width. For a 100 by 20 box
                ' that is client point (50, 19), converted to screen coordinates, so the form must
                ' be visible and not covered there.
                g.CopyFromScreen(box.PointToScreen(New Point(box.Width \ 2, box.Height - 1)), Point.Empty, New Size(1, 1))
                If bmp.GetPixel(0, 0).ToArgb() = colour.ToArgb() Then Return True
            Next
        End Using
        Return False
    End Function

    <Fact>
    Public Sub HighlightTextBoxUnderlinesAndWhitensWhileEditedAndGivesItsColourBack()
        Dim box As New TextBoxes.ReadOnlyHighlightTextBox With {.BackColor = Color.Khaki, .BorderStyle = BorderStyle.None}
        ' An ordinary box at Top 40 gives the focus somewhere to go.
        Dim other As New TextBox With {.Top = 40}
        Using form As Form = Shown(box)
            form.Location = New Point(700, 600)
            form.Controls.Add(other)
            box.Focus()
            ' Taking the focus while editable turns the box white, and the box draws a red
            ' underline.
            Assert.Equal(Color.White, box.BackColor)
            Assert.True(Underlined(box, Color.Red))
            ' Switching ReadOnly on while the box has focus turns the underline black.
            box.ReadOnly = True
            Assert.True(Underlined(box, Color.Black))
            other.Focus()
            Assert.Equal(Color.Khaki, box.BackColor)
            box.Focus()
            ' Leaving the box restores Khaki, and focusing it again while it is read-only does not
            ' whiten it.
            Assert.Equal(Color.Khaki, box.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub GradientBrushFadesToAHardEdgeAtOneThirdAndBack()
        ' The gradient runs from white to blue, so the red channel falls from about 255 towards 0
        ' and traces the blend on its own.
        Using brush As Drawing2D.LinearGradientBrush = ToolStripRendering.ToolStripHelpers.CreateGradientBrush(New Rectangle(0, 0, 4, 30), Color.White, Color.Blue), bmp As New Bitmap(4, 30)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.FillRectangle(brush, 0, 0, 4, 30)
            End Using
            Dim red() As Integer = Enumerable.Range(0, 30).Select(Function(y) CInt(bmp.GetPixel(1, y).R)).ToArray()
            ' The edge is the first row y, from 1 to 28, where red drops by more than 80 to the
            ' next row, so y + 1 never passes 29. First throws when no row qualifies, which fails
            ' the test.
            Dim edge As Integer = Enumerable.Range(1, 28).First(Function(y) red(y) - red(y + 1) > 80)
            Assert.True(red(0) > 240 AndAlso red(edge) < red(0), "fades from the first colour")
            ' One third of 30 is 10, and the range 8 to 16 leaves room around it.
            Assert.InRange(edge, 8, 16)
            ' Below the edge red rises again, so the last row must be more than 40 above the row
            ' just after the edge.
            Assert.True(red(29) > red(edge + 1) + 40, "fades back below the edge")
        End Using
        ' A rectangle with zero height must be refused with an ArgumentException or a subclass of
        ' it.
        Assert.ThrowsAny(Of ArgumentException)(Function() ToolStripRendering.ToolStripHelpers.CreateGradientBrush(New Rectangle(0, 0, 4, 0), Color.White, Color.Blue))
    End Sub

    <Fact>
    Public Sub ColourPaletteGivesTheModesColourOrTheCallersOwn()
        ' The palette is held as Object, so ResolveAccentColor is bound by name at run time.
        Dim palette As Object = ToolStripRendering.ToolStripHelpers.DefaultColorPalette

        ' Professional and System modes return their own colour whatever the caller passes, while
        ' ManagerRenderMode returns the caller's colour.
        Assert.Equal(Color.Firebrick, palette.ResolveAccentColor(ToolStripRenderMode.Professional, Color.Red))
        Assert.Equal(SystemColors.ControlText, palette.ResolveAccentColor(ToolStripRenderMode.System, Color.Red))
        Assert.Equal(Color.Red, palette.ResolveAccentColor(ToolStripRenderMode.ManagerRenderMode, Color.Red))
    End Sub

    <Fact>
    Public Sub MixedComparerSortsCellsAsNumbersOrColumnOneAsText()
        Dim cells() As bm.SortItem = {"10", "9", "100"}.Select(Function(v) New bm.SortItem With {.Value = v}).ToArray()

        ' Column 2 compares as numbers, giving 9 < 10 < 100.
        Array.Sort(cells, New ValueComparers.MixedValueComparer(2, ListSortDirection.Ascending))
        Assert.Equal({"9", "10", "100"}, cells.Select(Function(c) c.ValueText()).ToArray())
        ' Column 1 compares as text, here descending. "9" sorts above "100" because '9' > '1', and
        ' "100" sorts above "10" because it extends it.
        Array.Sort(cells, New ValueComparers.MixedValueComparer(1, ListSortDirection.Descending))
        Assert.Equal({"9", "100", "10"}, cells.Select(Function(c) c.ValueText()).ToArray())
        cells(0).Value = "n/a"
        ' A value that is not a number in a numeric column makes the comparer throw, and
        ' Array.Sort wraps an exception from its comparer in InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Sub() Array.Sort(cells, New ValueComparers.MixedValueComparer(2, ListSortDirection.Ascending)))
    End Sub
End Class
