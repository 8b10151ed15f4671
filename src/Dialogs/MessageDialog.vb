' Builds and shows a borderless modal message box whose state is held entirely in shared fields.
' Every Show overload passes its arguments to ShowMessageBoxCore. That method measures the caption
' and message to size a fresh form, then adds a header label, an icon picture box, a message label
' and a row of buttons. It focuses the requested default button and blocks in ShowDialog. One
' shared click handler maps the clicked button's caption to a DialogResult, stores it in
' ClickResult and disposes the form, which ends ShowDialog so the core method can return that
' value. Each call overwrites the controls and sizes left by the previous call.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace Dialogs

#Region " MsgBox class "

    'Messagebox Class
    Friend Class MessageDialog

        '
        ' MessageDialog.Show(text[, caption[, icon[, buttons[, defaultButton]]]])
        '

#Region " Private fields "

        ''' <summary>
        ''' The instance carries no state of its own. Creating it only runs the constructor, which
        ''' gives the shared WinMsg a new Form.
        ''' </summary>
        Private Shared MsgBoxOnScreen As MessageDialog

        ''' <summary>
        ''' The buttons are declared WithEvents so that the shared Handles clauses below attach to
        ''' each new Button as soon as PositionButtons assigns it to one of these fields.
        ''' </summary>
        Private Shared WithEvents CmdOk As Button
        Private Shared WithEvents CmdYes As Button
        Private Shared WithEvents CmdNo As Button
        Private Shared WithEvents CmdCancel As Button
        Private Shared WithEvents CmdAbort As Button
        Private Shared WithEvents CmdRetry As Button
        Private Shared WithEvents CmdIgnore As Button

        Private Shared WithEvents WinMsg As Form
        Private Shared WithEvents LblHeader As Label
        Private Shared WithEvents WinMessage As Label

        Private Shared Pic As PictureBox

        ''' <summary>
        ''' Eighty percent of the working-area width, read once when the class is first used. It
        ''' serves as the wrap width for text measurement, so a 1920-pixel-wide working area gives
        ''' 1536.
        ''' </summary>
        Private Shared MaxWidth As Integer = CInt(SystemInformation.WorkingArea.Width * 0.8)
        Private Shared FormWidth As Integer = 0
        Private Shared FormHeight As Integer = 0
        Private Shared CaptionWidth As Integer = 0
        Private Shared MessageWidth As Integer = 0
        Private Shared MessageHeight As Integer = 0
        Private Shared MinHeight As Integer = 0

        ''' <summary>
        ''' Each dialog, label and button uses this same Font object. The font family name is read
        ''' from the resource table.
        ''' </summary>
        Private Shared LabelFont As Font = New Font(Resources2.ResourceStrings.zuo(12898), 9, FontStyle.Regular)
        Private Shared ButtonFont As Font = New Font(Resources2.ResourceStrings.zuo(12918), 9, FontStyle.Regular)

        'For drag and drop
        Private Shared LastCursorPosition As Point

        Private Shared CaptionSize As Size
        ''' <summary>
        ''' The measured message size from MeasureText, which already includes 100 pixels of extra
        ''' width.
        ''' </summary>
        Private Shared MessageSize As Size

        Private Shared ActualButtons As MessageBoxButtons
        Private Shared DefaultButtonSet As MessageBoxDefaultButton
        ''' <summary>
        ''' ShowResult keeps the value the last Show call returned. ClickResult is written by
        ''' Button_Click and returned by ShowMessageBoxCore.
        ''' </summary>
        Private Shared ShowResult As DialogResult
        Private Shared ClickResult As DialogResult

        Private Shared MessageOnScreen As String = String.Empty
        ''' <summary>
        ''' PaintHeader reads this field whenever the header repaints, so the header shows the
        ''' caption from the most recent call.
        ''' </summary>
        Private Shared CaptionOnScreen As String = String.Empty

#End Region

        ''' <summary>
        ''' Button_Click disposes WinMsg and sets it to Nothing, so each dialog needs this
        ''' constructor to provide a new form before MeasureText can get a Graphics from it.
        ''' </summary>
        Private Sub New()
            WinMsg = New Form()
        End Sub

#Region " Public methods "

        ''' <summary>
        ''' The shorter overloads fill in an empty caption, no icon, an OK button and Button1 as the
        ''' default before delegating.
        ''' </summary>
        Public Shared Function Show(ByVal Text As Object) As DialogResult
            ShowResult = ShowMessageBoxCore(Text, String.Empty, MessageBoxIcon.None, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1)
            Return ShowResult
        End Function

        Public Shared Function Show(ByVal Text As Object, ByVal Caption As Object) As DialogResult
            ShowResult = ShowMessageBoxCore(Text, Caption, MessageBoxIcon.None, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1)
            Return ShowResult
        End Function

        Public Shared Function Show(ByVal Text As Object, ByVal Caption As Object, ByVal Icon As MessageBoxIcon) As DialogResult
            ShowResult = ShowMessageBoxCore(Text, Caption, Icon, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1)
            Return ShowResult
        End Function

        Public Shared Function Show(ByVal Text As Object, ByVal Caption As Object, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons) As DialogResult
            ShowResult = ShowMessageBoxCore(Text, Caption, Icon, Buttons, MessageBoxDefaultButton.Button1)
            Return ShowResult
        End Function

        Public Shared Function Show(ByVal Text As Object, ByVal Caption As Object, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons, ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult
            ShowResult = ShowMessageBoxCore(Text, Caption, Icon, Buttons, DefaultButton)
            Return ShowResult
        End Function

#End Region

#Region " MessageBox methods "

        ''' <summary>
        ''' The steps are order-dependent. The new form must exist before text is measured, the
        ''' sizes must be known before the controls are built, and the buttons must exist before one
        ''' of them is focused.
        ''' </summary>
        Private Shared Function ShowMessageBoxCore(ByVal Text As Object, ByVal Caption As Object, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons, ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult

            MsgBoxOnScreen = Nothing
            MsgBoxOnScreen = New MessageDialog()

            ' DirectCast needs the runtime objects to be String. Any other type throws
            ' InvalidCastException here.
            MessageOnScreen = DirectCast(Text, String)
            CaptionOnScreen = DirectCast(Caption, String)

            'Measure caption and message
            Dim captionTextSize As Size = MeasureText(CaptionOnScreen.Trim(), MaxWidth, LabelFont)
            ' MeasureText adds 100 pixels to every measured width, so CaptionWidth already
            ' includes that padding before the 35 added below.
            CaptionWidth = captionTextSize.Width
            MessageSize = MeasureText(MessageOnScreen.Trim(), MaxWidth, LabelFont)
            MessageWidth = MessageSize.Width
            MessageHeight = MessageSize.Height

            'Calculate needed message box size, with minimum of 300 x 135
            If MessageOnScreen.Trim().Length = 0 And CaptionOnScreen.Trim().Length = 0 Then
                ' With both texts blank after trimming, the box falls back to the fixed minimum of
                ' 300 by 135.
                FormWidth = 300
                FormHeight = 135
            Else
                ' This adds room beside the caption, which PaintHeader draws at x = 2 in the
                ' header.
                CaptionWidth = CaptionWidth + 35
                If CaptionOnScreen.Trim().Length > 0 And MessageOnScreen.Trim().Length = 0 Then
                    ' With a caption but no message, the width follows the caption and the height
                    ' stays at the minimum. A raw caption width of 240 becomes 340, then 375,
                    ' which exceeds 300.
                    FormWidth = Math.Max(CaptionWidth, 300)
                    FormHeight = 135
                Else
                    ' 60 pixels of width and 120 of height leave room for the icon column, the
                    ' header and the button row. A raw message of 200 by 30 measures as 300 by 30,
                    ' which gives a form of 360 by 150.
                    FormWidth = MessageWidth + 60
                    FormHeight = MessageHeight + 120
                    If CaptionOnScreen.Trim().Length = 0 And MessageOnScreen.Trim().Length > 0 Then
                        FormWidth = Math.Max(FormWidth, 300)
                        FormHeight = Math.Max(FormHeight, 135)
                    ElseIf CaptionOnScreen.Trim().Length > 0 And MessageOnScreen.Trim().Length > 0 Then
                        ' With both texts present, the widest of caption, message and 300 wins. A
                        ' caption measuring 285 against a message form width of 360 leaves 360.
                        FormWidth = Math.Max(Math.Max(CaptionWidth, FormWidth), 300)
                        FormHeight = Math.Max(FormHeight, 135)
                    End If
                End If
            End If

            ' CreateMsgForm applies the FormWidth and FormHeight computed above. AddMsgControls
            ' then adds the header, picture and message label once they exist. Buttons are added
            ' separately by PositionButtons.
            CreateMsgForm()
            CreateMsgLabel()
            CreateMsgPicture()
            PlaceMessageBox()
            AddMsgControls()

            ' The message label is filled only after it has been sized and added to the form.
            WinMessage.Text = DirectCast(Text, String)

            'Set the icon
            Select Case Icon
                ' Each icon value gets a bitmap copy of the matching system icon. Stop shares the
                ' Error icon.
                Case MessageBoxIcon.Asterisk
                    Pic.Image = SystemIcons.Asterisk.ToBitmap()
                Case MessageBoxIcon.Error
                    Pic.Image = SystemIcons.Error.ToBitmap()
                Case MessageBoxIcon.Exclamation
                    Pic.Image = SystemIcons.Exclamation.ToBitmap()
                Case MessageBoxIcon.Hand
                    Pic.Image = SystemIcons.Hand.ToBitmap()
                Case MessageBoxIcon.Information
                    Pic.Image = SystemIcons.Information.ToBitmap()
                Case MessageBoxIcon.None
                    ' With no icon, the 35-pixel picture box stays empty but keeps its place, so
                    ' the message label still starts at x = 48.
                    Pic.Image = Nothing
                Case MessageBoxIcon.Question
                    Pic.Image = SystemIcons.Question.ToBitmap()
                Case MessageBoxIcon.Stop
                    Pic.Image = SystemIcons.Error.ToBitmap()
                Case MessageBoxIcon.Warning
                    Pic.Image = SystemIcons.Warning.ToBitmap()
            End Select

            ' Only the buttons for the chosen set are created. The focus block below touches only
            ' the fields that this set assigns.
            PositionButtons(Buttons)

            'Focus the default button
            Select Case Buttons
                ' With a single button, every default value focuses OK.
                Case MessageBoxButtons.OK
                    Select Case DefaultButton
                        Case MessageBoxDefaultButton.Button1
                            CmdOk.Select()
                            CmdOk.Focus()
                        Case MessageBoxDefaultButton.Button2
                            CmdOk.Select()
                            CmdOk.Focus()
                        Case MessageBoxDefaultButton.Button3
                            CmdOk.Select()
                            CmdOk.Focus()
                    End Select

                Case MessageBoxButtons.OKCancel
                    Select Case DefaultButton
                        Case MessageBoxDefaultButton.Button1
                            CmdOk.Select()
                            CmdOk.Focus()
                        Case MessageBoxDefaultButton.Button2
                            CmdCancel.Select()
                            CmdCancel.Focus()
                        ' When the requested default exceeds the number of buttons, the last
                        ' button in the set gets focus.
                        Case MessageBoxDefaultButton.Button3
                            CmdCancel.Select()
                            CmdCancel.Focus()
                    End Select

                Case MessageBoxButtons.AbortRetryIgnore
                    Select Case DefaultButton
                        Case MessageBoxDefaultButton.Button1
                            CmdAbort.Select()
                            CmdAbort.Focus()
                        Case MessageBoxDefaultButton.Button2
                            CmdRetry.Select()
                            CmdRetry.Focus()
                        Case MessageBoxDefaultButton.Button3
                            CmdIgnore.Select()
                            CmdIgnore.Focus()
                    End Select

                Case MessageBoxButtons.YesNoCancel
                    Select Case DefaultButton
                        Case MessageBoxDefaultButton.Button1
                            CmdYes.Select()
                            CmdYes.Focus()
                        Case MessageBoxDefaultButton.Button2
                            CmdNo.Select()
                            CmdNo.Focus()
                        Case MessageBoxDefaultButton.Button3
                            CmdCancel.Select()
                            CmdCancel.Focus()
                    End Select

                Case MessageBoxButtons.YesNo
                    Select Case DefaultButton
                        Case MessageBoxDefaultButton.Button1
                            CmdYes.Select()
                            CmdYes.Focus()
                        Case MessageBoxDefaultButton.Button2
                            CmdNo.Select()
                            CmdNo.Focus()
                        ' YesNo has only two buttons, so Button3 behaves like Button2.
                        Case MessageBoxDefaultButton.Button3
                            CmdNo.Select()
                            CmdNo.Focus()
                    End Select

                Case MessageBoxButtons.RetryCancel
                    Select Case DefaultButton
                        Case MessageBoxDefaultButton.Button1
                            CmdRetry.Select()
                            CmdRetry.Focus()
                        Case MessageBoxDefaultButton.Button2
                            CmdCancel.Select()
                            CmdCancel.Focus()
                        Case MessageBoxDefaultButton.Button3
                            CmdCancel.Select()
                            CmdCancel.Focus()
                    End Select
            End Select

            WinMsg.Refresh()
            ' ShowDialog blocks until the form closes. Button_Click disposes the form, which ends
            ' the modal loop and lets execution continue below.
            WinMsg.ShowDialog()
            ' The bitmap produced by ToBitmap is released once the dialog has closed.
            If Pic.Image IsNot Nothing Then Pic.Image.Dispose()

            Return ClickResult

        End Function

        ''' <summary>
        ''' The text is measured with a Graphics from the current WinMsg, so the constructor must
        ''' have run first. MeasureString wraps at LayoutWidth, then 100 is added to the width.
        ''' Convert.ToInt16 rounds to the nearest integer with ties to even, so a measured 212.5 by
        ''' 15.5 becomes 312 by 16.
        ''' </summary>
        Private Shared Function MeasureText(ByVal Text As String, ByVal LayoutWidth As Integer, ByVal TextFont As Font) As Size
            Dim g As Graphics = WinMsg.CreateGraphics()
            Dim textSize As SizeF = g.MeasureString(Text, TextFont, LayoutWidth)
            g.Dispose()
            Return New Size(Convert.ToInt16(textSize.Width + 100), Convert.ToInt16(textSize.Height))
        End Function

        ''' <summary>
        ''' All buttons share one size and sit 65 pixels above the bottom edge, so a 135-high form
        ''' puts them at y = 70. The offsets from the centre are multiples of 28 for the
        ''' multi-button sets, so 56-wide buttons sit edge to edge. With a width of 300, OKCancel
        ''' places OK at 94 and Cancel at 150.
        ''' </summary>
        Private Shared Sub PositionButtons(ByVal Buttons As MessageBoxButtons)
            Dim buttonSize As New Size(56, 24)
            Dim buttonTop As Integer = FormHeight - 65

            Select Case Buttons

                Case MessageBoxButtons.OK
                    ' Assigning a new Button to a WithEvents field connects it to the shared
                    ' handlers. Its caption is also the key Button_Click uses to choose the
                    ' result.
                    CmdOk = New Button()
                    ' The division is floating-point, and CInt rounds ties to even. With FormWidth
                    ' 361, 180.5 - 36 = 144.5, which becomes 144.
                    PositionButton(CmdOk, Resources2.ResourceStrings.zuo(12986), buttonSize, New Point(CInt(FormWidth / 2 - 36), buttonTop))

                Case MessageBoxButtons.OKCancel
                    CmdOk = New Button()
                    PositionButton(CmdOk, Resources2.ResourceStrings.zuo(12986), buttonSize, New Point(CInt(FormWidth / 2 - 56), buttonTop))
                    CmdCancel = New Button()
                    PositionButton(CmdCancel, Resources2.ResourceStrings.zuo(12996), buttonSize, New Point(CInt(FormWidth / 2), buttonTop))

                Case MessageBoxButtons.AbortRetryIgnore
                    CmdAbort = New Button()
                    PositionButton(CmdAbort, Resources2.ResourceStrings.zuo(12936), buttonSize, New Point(CInt(FormWidth / 2 - 84), buttonTop))
                    CmdRetry = New Button()
                    PositionButton(CmdRetry, Resources2.ResourceStrings.zuo(12952), buttonSize, New Point(CInt(FormWidth / 2 - 28), buttonTop))
                    CmdIgnore = New Button()
                    PositionButton(CmdIgnore, Resources2.ResourceStrings.zuo(12968), buttonSize, New Point(CInt(FormWidth / 2 + 28), buttonTop))

                Case MessageBoxButtons.YesNoCancel
                    CmdYes = New Button()
                    PositionButton(CmdYes, Resources2.ResourceStrings.zuo(13014), buttonSize, New Point(CInt(FormWidth / 2 - 84), buttonTop))
                    CmdNo = New Button()
                    PositionButton(CmdNo, Resources2.ResourceStrings.zuo(13026), buttonSize, New Point(CInt(FormWidth / 2 - 28), buttonTop))
                    CmdCancel = New Button()
                    PositionButton(CmdCancel, Resources2.ResourceStrings.zuo(12996), buttonSize, New Point(CInt(FormWidth / 2 + 28), buttonTop))

                Case MessageBoxButtons.YesNo
                    CmdYes = New Button()
                    PositionButton(CmdYes, Resources2.ResourceStrings.zuo(13014), buttonSize, New Point(CInt(FormWidth / 2 - 56), buttonTop))
                    CmdNo = New Button()
                    PositionButton(CmdNo, Resources2.ResourceStrings.zuo(13026), buttonSize, New Point(CInt(FormWidth / 2), buttonTop))

                Case MessageBoxButtons.RetryCancel
                    CmdRetry = New Button()
                    PositionButton(CmdRetry, Resources2.ResourceStrings.zuo(12952), buttonSize, New Point(CInt(FormWidth / 2 - 56), buttonTop))
                    CmdCancel = New Button()
                    PositionButton(CmdCancel, Resources2.ResourceStrings.zuo(12996), buttonSize, New Point(CInt(FormWidth / 2), buttonTop))

            End Select

        End Sub

        ''' <summary>
        ''' Applies the common flat style and adds the button to the current WinMsg. The hover and
        ''' focus handlers later switch FlatStyle between Flat and Standard.
        ''' </summary>
        Private Shared Sub PositionButton(ByVal Btn As Button, ByVal Caption As String, ByVal Size As Size, ByVal Location As Point)

            With Btn
                .BringToFront()
                .Size = Size
                .Text = Caption
                .BackColor = Color.Transparent
                .FlatAppearance.BorderSize = 0
                .Location = Location
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .TextAlign = ContentAlignment.MiddleCenter
                ' Every button shares the same Font object.
                .Font = ButtonFont
                .FlatStyle = FlatStyle.Flat
                .Visible = True
                .Refresh()
            End With

            WinMsg.Controls.Add(Btn)

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Without a border or control box, the form has no system title bar. LblHeader takes that
        ''' role, showing the caption and acting as the drag handle.
        ''' </summary>
        Private Shared Sub CreateMsgForm()

            'Create form for messagebox
            With WinMsg
                .Text = String.Empty
                .Size = New Size(FormWidth, FormHeight)
                .StartPosition = FormStartPosition.CenterParent

                'Prevent form resizing/minimizing/maximizing
                .FormBorderStyle = FormBorderStyle.None
                .ShowInTaskbar = False
                .ShowIcon = False
                .ControlBox = False
                ' At 0.9 opacity, the whole dialog, buttons included, is slightly see-through.
                .Opacity = 0.9
                .Font = LabelFont
                .Refresh()
            End With

        End Sub

        ''' <summary>
        ''' The header label's own Text stays empty because PaintHeader draws the caption onto it
        ''' directly.
        ''' </summary>
        Private Shared Sub CreateMsgLabel()

            LblHeader = New Label()

            'Title bar of the messagebox
            With LblHeader
                .Text = String.Empty
                .AutoSize = False
                ' Docked to the top at 24 pixels high, the header spans the form width. The icon
                ' and message are placed just below it at y = 32.
                .Dock = DockStyle.Top
                .BackColor = Color.Transparent
                .TextAlign = ContentAlignment.MiddleLeft
                .Height = 24
                .Font = LabelFont
                .SendToBack()
                .Visible = True
                .Refresh()
            End With

        End Sub

        Private Shared Sub CreateMsgPicture()

            Pic = New PictureBox()

            With Pic
                .Size = New Size(35, 35)
                ' The picture box sits 8 pixels from the left, under the header, in the column
                ' that the 60 extra form pixels allow for.
                .Location = New Point(8, 32)
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .SendToBack()
                .Visible = True
                .Refresh()
            End With

        End Sub

        ''' <summary>
        ''' The label is 30 narrower than the measured message width and starts at x = 48. For a
        ''' MessageWidth of 300, it spans 48 to 318 inside a 360-wide form.
        ''' </summary>
        Private Shared Sub PlaceMessageBox()

            WinMessage = New Label()

            'Set list of properties for message label
            With WinMessage
                .Text = String.Empty
                ' Because AutoSize is off, this fixed size decides the wrapping. The height comes
                ' straight from the measurement at MaxWidth.
                .Size = New Size(MessageWidth - 30, MessageHeight)
                .Location = New Point(48, 32)
                .AutoSize = False
                .Font = LabelFont
                .TextAlign = ContentAlignment.TopLeft
                .BackColor = Color.Transparent
                .SendToBack()
                .Visible = True
                .Refresh()
            End With

        End Sub

        ''' <summary>
        ''' The header, icon and message label are added together here. Buttons join the form later
        ''' through PositionButton.
        ''' </summary>
        Private Shared Sub AddMsgControls()

            With WinMsg
                .Controls.Add(LblHeader)
                .Controls.Add(Pic)
                .Controls.Add(WinMessage)
                .Refresh()
            End With

        End Sub

        ''' <summary>
        ''' Paints the form background as a diagonal gradient with a one-pixel border. The rectangle
        ''' is one pixel smaller than the form so the right and bottom border lines stay visible.
        ''' The pen and brush are created on every paint and released at the end.
        ''' </summary>
        Private Shared Sub PaintMessageBack(ByVal sender As Object, ByVal e As PaintEventArgs) Handles WinMsg.Paint

            Dim g As Graphics = e.Graphics
            Dim HighQualityPen As New Pen(Color.FromArgb(96, 155, 173), 1)
            Dim rect As New Rectangle(0, 0, WinMsg.Width - 1, WinMsg.Height - 1)

            'Gradient background
            Dim brush As New LinearGradientBrush(rect, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), LinearGradientMode.BackwardDiagonal)

            'Paint background gradient
            With g
                .Clear(Color.Transparent)
                .CompositingMode = CompositingMode.SourceOver
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                .PixelOffsetMode = PixelOffsetMode.HighSpeed
                .SmoothingMode = SmoothingMode.HighQuality
                .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                .FillRectangle(brush, rect)
                .DrawRectangle(HighQualityPen, rect)
            End With

            'Dispose
            brush.Dispose()
            HighQualityPen.Dispose()

        End Sub

        ''' <summary>
        ''' Paints the header with the same gradient and border as the form, then draws
        ''' CaptionOnScreen in black at (2, 4) with the shared label font.
        ''' </summary>
        Private Shared Sub PaintHeader(ByVal sender As Object, ByVal e As PaintEventArgs) Handles LblHeader.Paint

            Dim g As Graphics = e.Graphics
            Dim HighQualityPen As New Pen(Color.FromArgb(96, 155, 173), 1)
            Dim rect As New Rectangle(0, 0, LblHeader.Width - 1, LblHeader.Height - 1)

            'Gradient background
            Dim brush As New LinearGradientBrush(rect, Color.FromArgb(166, 197, 227), Color.FromArgb(245, 251, 251), LinearGradientMode.BackwardDiagonal)

            With g
                .Clear(Color.Transparent)
                .CompositingMode = CompositingMode.SourceOver
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                .PixelOffsetMode = PixelOffsetMode.HighSpeed
                .SmoothingMode = SmoothingMode.HighQuality
                .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                .FillRectangle(brush, rect)
                .DrawRectangle(HighQualityPen, rect)
            End With

            'Caption text
            Dim textBrush As New SolidBrush(Color.Black)
            Dim textLocation As New PointF(2, 4)

            With e.Graphics
                .CompositingMode = CompositingMode.SourceOver
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                .PixelOffsetMode = PixelOffsetMode.HighSpeed
                .SmoothingMode = SmoothingMode.HighQuality
                .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                .DrawString(CaptionOnScreen.ToString(), LabelFont, textBrush, textLocation)
            End With

            'Dispose
            brush.Dispose()
            HighQualityPen.Dispose()
            textBrush.Dispose()

        End Sub

        ''' <summary>
        ''' The press point is stored relative to the header. MoveMoveMessage measures drag offsets
        ''' from it.
        ''' </summary>
        Private Shared Sub MoveStartMessage(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LblHeader.MouseDown
            LastCursorPosition = e.Location
        End Sub

        ''' <summary>
        ''' The form moves only while the name of the pressed mouse buttons matches the resource
        ''' string. The header moves with the form, so e stays relative to the same point. Pressing
        ''' at (50, 10) and moving to (60, 12) shifts the form by (10, 2) and keeps the cursor over
        ''' the same spot.
        ''' </summary>
        Private Shared Sub MoveMoveMessage(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LblHeader.MouseMove

            If String.Compare(Control.MouseButtons.ToString(), Resources2.ResourceStrings.zuo(13036)) = 0 Then
                ' The Size is filled from LastCursorPosition, but both of its fields are
                ' overwritten on the next two lines.
                Dim p As New Size(LastCursorPosition)

                'Move form
                p.Width = e.X - LastCursorPosition.X
                p.Height = e.Y - LastCursorPosition.Y
                WinMsg.Location = Point.Add(WinMsg.Location, p)
            End If

        End Sub

        ''' <summary>
        ''' Identifies the result by comparing the button's caption with the same resource strings
        ''' PositionButtons used. A caption matching none of them leaves ClickResult unchanged.
        ''' Disposing the form closes it and returns control to the ShowDialog call in
        ''' ShowMessageBoxCore.
        ''' </summary>
        Private Shared Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click, CmdYes.Click, CmdNo.Click, CmdCancel.Click, CmdAbort.Click, CmdRetry.Click, CmdIgnore.Click

            Dim btn As Button = CType(sender, Button)

            Select Case btn.Text
                Case Resources2.ResourceStrings.zuo(12936)
                    ClickResult = DialogResult.Abort
                Case Resources2.ResourceStrings.zuo(12952)
                    ClickResult = DialogResult.Retry
                Case Resources2.ResourceStrings.zuo(12968)
                    ClickResult = DialogResult.Ignore
                Case Resources2.ResourceStrings.zuo(12986)
                    ClickResult = DialogResult.OK
                Case Resources2.ResourceStrings.zuo(12996)
                    ClickResult = DialogResult.Cancel
                Case Resources2.ResourceStrings.zuo(13014)
                    ClickResult = DialogResult.Yes
                Case Resources2.ResourceStrings.zuo(13026)
                    ClickResult = DialogResult.No
            End Select

            WinMsg.Dispose()
            ' Clearing the field lets the next MessageDialog constructor install a fresh form.
            WinMsg = Nothing

        End Sub

        ''' <summary>
        ''' Hovering or focusing a button switches it to the standard raised look. The leave
        ''' handlers below restore the flat look, which gives feedback for both mouse and keyboard.
        ''' </summary>
        Private Shared Sub Button_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.MouseHover, CmdYes.MouseHover, CmdNo.MouseHover, CmdCancel.MouseHover, CmdAbort.MouseHover, CmdRetry.MouseHover, CmdIgnore.MouseHover
            Dim btn As Button = CType(sender, Button)
            btn.FlatStyle = FlatStyle.Standard
        End Sub

        Private Shared Sub Button_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Enter, CmdYes.Enter, CmdNo.Enter, CmdCancel.Enter, CmdAbort.Enter, CmdRetry.Enter, CmdIgnore.Enter
            Dim btn As Button = CType(sender, Button)
            btn.FlatStyle = FlatStyle.Standard
        End Sub

        Private Shared Sub Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.MouseLeave, CmdYes.MouseLeave, CmdNo.MouseLeave, CmdCancel.MouseLeave, CmdAbort.MouseLeave, CmdRetry.MouseLeave, CmdIgnore.MouseLeave
            Dim btn As Button = CType(sender, Button)
            btn.FlatStyle = FlatStyle.Flat
        End Sub

        Private Shared Sub Button_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Leave, CmdYes.Leave, CmdNo.Leave, CmdCancel.Leave, CmdAbort.Leave, CmdRetry.Leave, CmdIgnore.Leave
            Dim btn As Button = CType(sender, Button)
            btn.FlatStyle = FlatStyle.Flat
        End Sub

#End Region

    End Class

#End Region

End Namespace
