' Runs the sign-in window for the desktop client. On load it shows a captcha and a progress bar,
' and starts Timer1 for a one-shot check of a file hash and an INI value, which then launches
' BackgroundWorker1. The worker opens the database, reads the server clock, and gathers machine
' identity into LocalStorage. When it completes, the staff list is filled and the login controls
' slide in under Timer2 and Timer3. Login checks the password, the captcha (held in the shared
' StatusText), the staff credentials and a 30-second reuse window before it hands over to the main
' form.
Imports System.IO
Imports System.Net
Imports System.Drawing.Imaging
Imports MySql.Data.MySqlClient
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Ini
Imports App.Sales.Connections
Imports AppStorage
Imports DropDownHost
Imports Hashing
Imports Resources2
Imports ShopData
Imports StaffManagement
Imports StatusControls
Imports SystemInfo
Imports Wmi

Namespace Desktop.Main
    Class MainForm
        ''' <summary>
        ''' Step counter for Timer2's staged reveal. It is never reset, so the reveal plays once per
        ''' form instance.
        ''' </summary>
        Dim qqq As Integer
        ''' <summary>
        ''' Holds whether the background worker managed to open the connection; RunWorkerCompleted
        ''' branches on it.
        ''' </summary>
        Dim shiwang As Boolean
        Private my As Object
        Dim window As Boolean
        Private my2 As String
        ''' <summary>
        ''' The one connector that the worker, Login and LoadStaffList all open and close in turn.
        ''' </summary>
        Private my3 As New DatabaseConnector(cw.ln.LoadMode.MySql)
        Private my4 As Object
        Private shijian As UInteger
        Private intx As UInteger
        Private my5 As Object
        Private jishu As UInteger
        Private dibutu As IntPtr
        Private my6 As Object
        Private my7 As Object
        Private jishu1 As UInteger
        ''' <summary>
        ''' Current captcha text. It is shared, so it outlives the form instance and is compared
        ''' case-insensitively in Login.
        ''' </summary>
        Public Shared StatusText As String

        ''' <summary>
        ''' Runs once before any MainForm is created, so the bootstrap call precedes every instance
        ''' member.
        ''' </summary>
        Shared Sub New()
            Platform.AppBootstrap.zwy()
            StatusText = ""
        End Sub

        ''' <summary>
        ''' Prepares the splash state and arms Timer1. The heavier checks then run on its first
        ''' tick, after Load returns.
        ''' </summary>
        Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Dim msg As DraggableForm
            Dim ready As Boolean

            my3.MySqlLink.ApplySettings(LocalStorage.Tracker)
            Me.AllowMaximize = False
            BsProgressBar1.Start()
            StatusText = GenerateCode(4)
            RenderCodeImage(StatusText)
            Label1.Text = ResourceStrings.zuo(16654)
            Try
                ' Any non-zero result marks storage as ready. Exceptions here are swallowed so
                ' that registry loading and Timer1 still run.
                LocalStorage.IsReady = aj.AudioFormatHelper.fno(44100, 32, CType(0, aj.AudioFormatHelper.ChannelLayout)) <> 0
                ready = LocalStorage.IsReady
                If ready Then
                    ao.ScanCues.LoadCues()
                Else
                    msg = New DraggableForm(ResourceStrings.zuo(16670), ResourceStrings.zuo(3560))
                    msg.ShowDialog()
                End If
            Catch ex As Exception
            End Try
            LocalStorage.LoadFromRegistry()
            Timer1.Enabled = True
        End Sub

        ''' <summary>
        ''' Switches from the loading view to the login view. Timer2 reveals the controls one group
        ''' per 150 ms tick, while Timer3 slides visible ones left every 10 ms.
        ''' </summary>
        Private Sub ShowLoginControls()
            LinkLabel1.Enabled = True
            Panel1.Left -= 90
            PngButton1.Visible = True
            BsProgressBar1.Stop()
            BsProgressBar1.Visible = False
            Label1.Visible = False
            Timer2.Enabled = True
            Timer2.Interval = 150
            Timer3.Enabled = True
            Timer3.Interval = 10
        End Sub

        Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
            ' Each tick reveals one group (cases 0 to 3). The fifth tick reaches Case Else and
            ' stops the timer, so the full reveal takes about 600 ms.
            Select Case qqq
                Case 0
                    Label4.Visible = True
                    ImagedComboBox1.Visible = True
                Case 1
                    Label5.Visible = True
                    MyTextBox1.Visible = True
                Case 2
                    pictureBox2.Visible = True
                    Label6.Visible = True
                    MyTextBox2.Visible = True
                Case 3
                    CrystalButton1.Visible = True
                Case Else
                    Timer2.Enabled = False
            End Select
            qqq += 1
        End Sub

        ''' <summary>
        ''' Moves each visible group 10 px left per tick until its Left is at most 300. Hidden
        ''' groups wait, which staggers the slide in step with Timer2.
        ''' </summary>
        Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
            If ImagedComboBox1.Left > 300 And ImagedComboBox1.Visible Then
                Label4.Left -= 10
                ImagedComboBox1.Left -= 10
            End If
            If MyTextBox1.Left > 300 And MyTextBox1.Visible Then
                Label5.Left -= 10
                MyTextBox1.Left -= 10
            End If
            If MyTextBox2.Left > 300 And MyTextBox2.Visible Then
                pictureBox2.Left -= 10
                Label6.Left -= 10
                MyTextBox2.Left -= 10
            End If
            If CrystalButton1.Left > 300 And CrystalButton1.Visible Then
                CrystalButton1.Left -= 10
            End If
            ' Stopping depends only on the button, which is revealed last. By the time it arrives,
            ' earlier groups have usually finished sliding.
            If CrystalButton1.Left <= 300 And CrystalButton1.Visible Then
                Timer3.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Builds the captcha from a comma-separated resource list. The loop always runs until four
        ''' picks are kept.
        ''' </summary>
        Private Function GenerateCode(ByVal length As Integer) As String
            Dim source As String
            Dim parts As String()
            Dim result As String
            Dim count As Integer
            Dim rnd As Random
            Dim code As String
            Dim lastIndex As Integer
            Dim index As Integer
            Dim seed As Integer
            Dim stamp As DateTime

            source = ResourceStrings.zuo(16704)
            parts = source.Split(New Char() {","c})
            code = ""
            lastIndex = -1
            rnd = New Random()
            count = 0
            Do While count < 4
                ' After the first pick, a new Random is seeded from the clock ticks, reduced
                ' modulo Int32.MaxValue so that CInt cannot overflow.
                If lastIndex <> -1 Then
                    stamp = DateTime.Now
                    seed = CInt(stamp.Ticks Mod 2147483647L)
                    rnd = New Random(seed)
                End If
                ' Yields 1 to 31, so element 0 is skipped unless the list has only one element.
                ' Indexes past the end are clamped to the last element.
                index = rnd.Next(31) + 1
                If index > parts.Length - 1 Then
                    index = parts.Length - 1
                End If
                ' A repeat of the previous pick undoes one step. For picks a, b, b: count drops to
                ' 1, code is cut to "a", "b" is appended again, and count returns to 2, so the
                ' loop runs once more.
                If lastIndex = index Then
                    count -= 1
                    code = Strings.Left(code, count)
                End If
                lastIndex = index
                code &= parts(index)
                count += 1
            Loop
            result = code
            Return result
        End Function

        ''' <summary>
        ''' Draws the text on a bitmap 14 px wide per character and 21 px high. Character i is drawn
        ''' at x = 3 + 12·i, y = 3, so four characters give a 56 px image with the last one at x =
        ''' 39. Digits are drawn in dark red and other characters in black.
        ''' </summary>
        Private Sub RenderCodeImage(ByVal strs As String)
            Dim brushb As Brush
            Dim ic As Char()
            Dim myf As Font
            Dim mygb As Graphics
            Dim imgd As Bitmap
            Dim w As Integer
            Dim stre As MemoryStream
            Dim mybj As Brush
            Dim Ss As Integer
            Dim isDigit As Boolean

            w = strs.Length * 14
            imgd = New Bitmap(w, 21)
            mygb = Graphics.FromImage(imgd)
            myf = New Font(ResourceStrings.zuo(16830), 10)
            brushb = New SolidBrush(Color.Black)
            mybj = New SolidBrush(Color.FromArgb(166, 8, 8))
            mygb.Clear(ColorTranslator.FromHtml(ResourceStrings.zuo(16846)))
            ic = strs.ToCharArray()
            For Ss = 0 To ic.Length - 1
                isDigit = ic(Ss) >= "0"c AndAlso ic(Ss) <= "9"c
                If isDigit Then
                    mygb.DrawString(ic(Ss).ToString(), myf, mybj, 3 + Ss * 12, 3)
                Else
                    mygb.DrawString(ic(Ss).ToString(), myf, brushb, 3 + Ss * 12, 3)
                End If
            Next
            mygb.Dispose()
            myf.Dispose()
            brushb.Dispose()
            mybj.Dispose()
            stre = New MemoryStream()
            imgd.Save(stre, ImageFormat.Jpeg)
            ' The bitmap is handed to the picture box as its image rather than disposed here,
            ' unlike the graphics, font and brushes above.
            Me.pictureBox2.Image = imgd
        End Sub

        ''' <summary>
        ''' Clicking the image replaces both the stored code and its picture, so the text the user
        ''' types must match the new code.
        ''' </summary>
        Private Sub pictureBox2_Click(sender As Object, e As EventArgs) Handles pictureBox2.Click
            StatusText = GenerateCode(4)
            RenderCodeImage(StatusText)
        End Sub

        ''' <summary>
        ''' Shows a message in a drop-down placed 35 px above the user combo box. The position adds
        ''' the control's location to the form's screen location.
        ''' </summary>
        Private Sub ShowTip(ByVal message As String)
            Dim panel As StatusPanel
            Dim dropDown As ToolStripHostDropDown

            panel = New StatusPanel()
            panel.WriteLabelText = message
            dropDown = New ToolStripHostDropDown(panel)
            dropDown.Show(New Point(Me.Location.X + ImagedComboBox1.Location.X, Me.Location.Y + ImagedComboBox1.Location.Y - 35))
        End Sub

        Private Sub CrystalButton1_MouseClick(sender As Object, e As MouseEventArgs) Handles CrystalButton1.MouseClick
            Login()
        End Sub

        ''' <summary>
        ''' Checks run in this order: connection, non-blank password, captcha, credentials, server
        ''' time, reuse window. Each failure shows a tip and stops.
        ''' </summary>
        Private Sub Login()
            Dim msg As DraggableForm
            Dim lastTime As DateTime

            If Not my3.TryOpen() Then
                ShowTip(ResourceStrings.zuo(16692))
                Return
            End If
            If MyTextBox1.Text.Trim() = "" Then
                ShowTip(ResourceStrings.zuo(16864))
                Return
            End If
            ' Both sides are lower-cased and the input is trimmed, so "Ab3x" matches " ab3X ". A
            ' captcha mismatch keeps the current code.
            If StatusText.ToLower() = MyTextBox2.Text.Trim().ToLower() Then
                If StaffDataAccess.ValidateInput(LocalStorage.NormalizeText(ImagedComboBox1.Text), LocalStorage.NormalizeText(MyTextBox1.Text.Trim()), my3.GetMySqlConnection()) Then
                    LocalStorage.Options = StaffDataAccess.LoadStaffRecord(LocalStorage.NormalizeText(ImagedComboBox1.Text.Trim()), my3.GetMySqlConnection())
                    ' Stores the outlet name from the shop record under the staff record's outlet
                    ' code.
                    LocalStorage.Options.Memo = ShopQueries.MapShopRecordAlt(LocalStorage.Options.WangDianDaiMa, my3.GetMySqlConnection()).WangDianMingCheng
                    If Not ReadServerTime(LocalStorage.FirstRunTime, my3.GetMySqlConnection()) Then
                        my3.TryClose()
                        ShowTip(ResourceStrings.zuo(16692))
                        Return
                    End If
                    lastTime = LocalStorage.Options.DianNaoDuan
                    ' Refuses the sign-in if the stored DianNaoDuan time plus 30 s has not passed
                    ' by server time. With a stored time of 10:00:00, a server time of 10:00:20 is
                    ' refused and 10:00:31 is accepted. A refusal also issues a new captcha.
                    If lastTime.AddSeconds(30) >= LocalStorage.FirstRunTime Then
                        msg = New DraggableForm(ResourceStrings.zuo(16882), ResourceStrings.zuo(3560))
                        msg.TopMost = True
                        msg.ShowDialog()
                        StatusText = GenerateCode(4)
                        RenderCodeImage(StatusText)
                    Else
                        ' Records the server time and machine identity against the staff number
                        ' before the connection closes and control passes to the main form.
                        StaffDataAccess.SaveWithTimestamp(LocalStorage.Options.GongHao, LocalStorage.FirstRunTime, LocalStorage.UserNameText, my3.GetMySqlConnection())
                        my3.TryClose()
                        d.AppContext.Current.BSForm.Show()
                        Me.Close()
                    End If
                Else
                    ' Bad credentials force a new captcha, so the next try needs a fresh code as
                    ' well.
                    my3.TryClose()
                    ShowTip(ResourceStrings.zuo(16900))
                    StatusText = GenerateCode(4)
                    RenderCodeImage(StatusText)
                End If
            Else
                my3.TryClose()
                ShowTip(ResourceStrings.zuo(16920))
            End If
        End Sub

        Private Sub PngButton1_MouseClick(sender As Object, e As MouseEventArgs) Handles PngButton1.MouseClick
            Me.Close()
        End Sub

        ''' <summary>
        ''' Runs on the worker thread and only fills LocalStorage and shiwang. The UI is updated
        ''' later, in RunWorkerCompleted.
        ''' </summary>
        Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
            Dim hostName As String
            Dim address As IPAddress
            Dim record As SystemRecord
            Dim rnd As Random
            Dim number As Integer
            Dim tooShort As Boolean

            shiwang = my3.TryOpen()
            ' The result is ignored here. On failure FirstRunTime keeps its earlier value.
            ReadServerTime(LocalStorage.FirstRunTime, my3.GetMySqlConnection())
            record = New SystemRecord()
            record = WmiHelper.LoadWmiSystemRecord()
            LocalStorage.UserNameText = record.ValueText
            ' A WMI value shorter than 5 characters is replaced by a random number from 10000000
            ' to 99999998, because the upper bound of Next is exclusive.
            tooShort = LocalStorage.UserNameText.Length < 5
            If tooShort Then
                rnd = New Random()
                number = rnd.Next(10000000, 99999999)
                LocalStorage.UserNameText = number.ToString()
            End If
            hostName = Dns.GetHostName()
            ' Takes the first address that DNS resolves for this host.
            address = CType(Dns.GetHostByName(hostName).AddressList.GetValue(0), IPAddress)
            LocalStorage.KeyText = address.ToString()
        End Sub

        ''' <summary>
        ''' On success it fills the staff list and shows the login view. On failure the user can
        ''' retry, which runs the worker again, or decline, which ends the process.
        ''' </summary>
        Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
            Dim dialog As ConfirmationDialog

            my3.TryClose()
            If shiwang Then
                LoadStaffList()
                ShowLoginControls()
                Me.Focus()
                Me.AllowMaximize = True
                Me.TopMost = True
            Else
                Me.Focus()
                dialog = New ConfirmationDialog(ResourceStrings.zuo(16936), ResourceStrings.zuo(11628))
                If dialog.ShowDialog() = DialogResult.OK Then
                    BackgroundWorker1.WorkerReportsProgress = True
                    BackgroundWorker1.WorkerSupportsCancellation = True
                    If Not BackgroundWorker1.IsBusy Then
                        BackgroundWorker1.RunWorkerAsync()
                    End If
                Else
                    End
                End If
            End If
        End Sub

        ''' <summary>
        ''' Disabled first so the checks run only once, after Load has finished.
        ''' </summary>
        Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
            Dim msg As DraggableForm
            Dim form As ay.ValidationForm

            Timer1.Enabled = False
            ' A hash that differs from my2 hides the form, shows a message and ends the process
            ' before any network work starts.
            If FileHasher.ComputeFileHash(Application.StartupPath & ResourceStrings.zuo(16960)) <> my2 Then
                Me.Hide()
                msg = New DraggableForm(ResourceStrings.zuo(16994), ResourceStrings.zuo(3560))
                msg.StartPosition = FormStartPosition.CenterScreen
                msg.ShowDialog()
                End
            End If
            LocalStorage.VersionText = LocalStorage.NormalizeText(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(17020), ResourceStrings.zuo(13074), ResourceStrings.zuo(17046), ""))
            ' A blank INI value opens the validation form and reads the value again. The worker
            ' starts whether or not the value is now set.
            If LocalStorage.VersionText.Trim() = "" Then
                form = New ay.ValidationForm()
                form.ShowDialog()
                LocalStorage.VersionText = LocalStorage.NormalizeText(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(17020), ResourceStrings.zuo(13074), ResourceStrings.zuo(17046), ""))
            End If
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            If Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync()
            End If
        End Sub

        ''' <summary>
        ''' Enter moves focus to the captcha box. Handled keeps the key from reaching the text box
        ''' itself.
        ''' </summary>
        Private Sub MyTextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyTextBox1.KeyPress
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
                MyTextBox2.Focus()
            End If
        End Sub

        ''' <summary>
        ''' Enter in the captcha box submits, just like clicking the button.
        ''' </summary>
        Private Sub MyTextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyTextBox2.KeyPress
            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = True
                Login()
            End If
        End Sub

        ''' <summary>
        ''' Lets the user redo validation later. It rereads the INI value and rebuilds the staff
        ''' list from it.
        ''' </summary>
        Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
            Dim form As ay.ValidationForm

            form = New ay.ValidationForm()
            form.TopMost = True
            form.ShowDialog()
            LocalStorage.VersionText = LocalStorage.NormalizeText(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(17020), ResourceStrings.zuo(13074), ResourceStrings.zuo(17046), ""))
            LoadStaffList()
        End Sub

        ''' <summary>
        ''' Reads the first column of the first row returned by the resource query as a DateTime. It
        ''' returns False when there is no row or on any exception, and then serverTime is left
        ''' unchanged. Only the reader is closed here; the connection stays open for the caller to
        ''' close.
        ''' </summary>
        Private Function ReadServerTime(ByRef serverTime As DateTime, ByVal conn As MySqlConnection) As Boolean
            Dim result As Boolean
            Dim cmd As MySqlCommand
            Dim reader As MySqlDataReader
            Dim found As Boolean

            reader = Nothing
            Try
                Dim sql As String = ResourceStrings.zuo(3422)
                cmd = New MySqlCommand(sql, conn)
                reader = cmd.ExecuteReader()
                found = reader.Read()
                If found Then
                    serverTime = reader.GetDateTime(0)
                    result = True
                Else
                    result = False
                End If
            Catch ex As Exception
                result = False
            Finally
                If reader IsNot Nothing Then
                    reader.Close()
                End If
            End Try
            Return result
        End Function

        Private Sub CrystalButton1_Load(sender As Object, e As EventArgs) Handles CrystalButton1.Load
        End Sub

        ''' <summary>
        ''' Fills the user list with the staff of the outlet whose code the INI file holds.
        ''' </summary>
        Private Sub LoadStaffList()
            Dim names As String() = {}
            ' The list is cleared first, so a failed open or read leaves it empty rather than
            ' stale.
            ImagedComboBox1.ItemSource.RemoveAll()
            If my3.TryOpen() AndAlso StaffDataAccess.ReadRowsToArray(names, LocalStorage.VersionText, my3.GetMySqlConnection()) Then
                For Each name As String In names
                    ImagedComboBox1.ItemSource.Add2(New App.Imaging.ImageHolder(name))
                Next
            End If
            ' Closes whether or not the open succeeded, matching how the other callers release the
            ' connector.
            my3.TryClose()
        End Sub
    End Class
End Namespace
