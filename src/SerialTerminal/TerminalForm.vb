' Restores serial-port settings from an INI file beside the executable, applies them to
' SerialPort1, and waits for one reply each time a read is started. Button3_Click or Connect opens
' the port if needed, sets waitingForData and starts Timer1. Data arriving while the flag is set
' is read on the UI thread by ReadData, which stops the timer, shows the raw text and the value
' ParseLine extracts. If Timer1 ticks first, the wait ends with a fixed message. Both exits clear
' the flag, so any later bytes are discarded until a new wait is started.
Imports Resources2
Imports App.Ini
Imports AppStorage

Namespace SerialTerminal
Partial Friend Class TerminalForm
    Inherits System.Windows.Forms.Form

    Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean

    Public Declare Function SendMessage Lib "user32.dll" (
ByVal hWnd As System.IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32,
ByVal lParam As Int32) As Int32

    Private run As Object
    Private start As Object
    Private s_return As Object
    Private RequestDB As Object
    Private indexnum As Object
    Private Sendstring As Object
    ''' <summary>
    ''' Set only by Button3_Click or Connect once the port is open, and cleared by ReadData or
    ''' Timer1_Tick; it gates both OnSerialDataReceived and ReadData.
    ''' </summary>
    Private waitingForData As Boolean

    Public Sub New()
        InitializeInstance(Me)
        InitializeComponent()
        ' Runs after InitializeComponent so that components and SerialPort1 already exist when
        ' they are passed in.
        PortPoller.Attach(components, SerialPort1, AddressOf OnSerialDataReceived)
    End Sub

    ' Per-instance start-up hook of the protector; its content is not in the source.
    Private Shared Sub InitializeInstance(ByVal instance As Object)
    End Sub

    Private Sub TerminalForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ports() As String

        '加载界面时将所有的通信口号添加到portnamebox中
        ports = System.IO.Ports.SerialPort.GetPortNames

        portnamebox.Items.Clear() '清空portnamebox中的通信端口名称,不加这句，有可能会重复显示

        For Each port In ports '通过循环将获得的通信端口名称显示到portnamebox中
            portnamebox.Items.Add(port)
        Next

        ' LoadSettings must come before UtilityStep, because UtilityStep reads the box texts that
        ' LoadSettings fills.
        LoadSettings()
        UtilityStep()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Drags the form only for the left button and only while the form is not maximized.
    ''' </summary>
    Private Sub TerminalForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim panduan As Boolean = (e.Button = MouseButtons.Left) And (Me.WindowState <> FormWindowState.Maximized)
        If panduan Then
            DragWindow()
        End If
    End Sub

    Private Sub DragWindow()

        ' Mouse capture is released first so that the message sent next is acted on by the form's
        ' own window and not by a control holding capture.
        Call ReleaseCapture()

        '激发鼠标命令
        Call SendMessage(Me.Handle, &HA1, 2, 0)

    End Sub

    ''' <summary>
    ''' A failing Close is ignored, and the form still closes.
    ''' </summary>
    Private Sub TerminalForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            SerialPort1.Close()
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    '==================================== 【下面是代码区】 =======================================================================================

    Private Sub LoadSettings()
        ' Every setting uses the same file and section. A stored value equal to the one
        ' SaveSettings writes for RadioButton1 selects RadioButton1; any other value, including an
        ' empty one, selects RadioButton2.
        If IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3620), "") = ResourceStrings.zuo(3118) Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

        ' The texts are copied unchecked, so an empty or non-numeric value only shows up later as
        ' a conversion failure in UtilityStep.
        portnamebox.Text = IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3634), "")
        baudratebox.Text = IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3654), "")
        ComboBox1.Text = IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3670), "")
        ComboBox2.Text = IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3690), "")
        ComboBox3.Text = IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3714), "")
    End Sub

    ''' <summary>
    ''' Assignments run in order and the first failure silently skips the rest. With an empty baud
    ''' rate, PortName is set but data bits, stop bits and parity keep their previous values. Stop
    ''' bits and parity must be entered as enum numbers, for example "0" for Parity.None.
    ''' </summary>
    Private Sub UtilityStep()
        Try
            SerialPort1.PortName = portnamebox.Text
            SerialPort1.BaudRate = CInt(baudratebox.Text)
            SerialPort1.DataBits = CInt(ComboBox1.Text)
            SerialPort1.StopBits = CType(CInt(ComboBox2.Text), System.IO.Ports.StopBits)
            SerialPort1.Parity = CType(CInt(ComboBox3.Text), System.IO.Ports.Parity)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the same keys that LoadSettings reads, but does not call UtilityStep, so the open
    ''' port keeps its current settings until the next load.
    ''' </summary>
    Private Sub SaveSettings()
        If RadioButton1.Checked Then
            IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3620), ResourceStrings.zuo(3118))
        Else
            IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3620), ResourceStrings.zuo(3744))
        End If

        IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3634), portnamebox.Text)
        IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3654), baudratebox.Text)
        IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3670), ComboBox1.Text)
        IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3690), ComboBox2.Text)
        IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(3594), ResourceStrings.zuo(3714), ComboBox3.Text)
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Runs on a serial-port worker thread, so the read goes through Invoke onto the UI thread.
    ''' ReadData stops the timeout timer and clears the pending flag on the UI thread, in turn
    ''' with Timer1_Tick.
    ''' </summary>
    Public Sub OnSerialDataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        If waitingForData Then
            ' Invoke blocks this worker thread until ReadData has finished on the UI thread.
            Me.Invoke(New EventHandler(AddressOf ReadData))
        End If

        ' Runs after ReadData returns, so bytes that arrive while no wait is pending, or during
        ' the read, are thrown away.
        SerialPort1.DiscardInBuffer()
    End Sub

    Private Sub ReadData(ByVal sender As Object, ByVal e As EventArgs)
        Dim data As String
        ' The flag is checked again because Timer1_Tick may have cleared it between the check on
        ' the worker thread and this call.
        If Not waitingForData Then Exit Sub
        Timer1.Enabled = False
        waitingForData = False
        Try
            If SerialPort1.BytesToRead > 0 Then
                ' The 100 ms pause on the UI thread gives the rest of the reply time to arrive
                ' before ReadExisting takes everything buffered.
                System.Threading.Thread.Sleep(100)
                data = SerialPort1.ReadExisting.ToString()
                SerialPort1.DiscardInBuffer()
                receivebox.Text = data
                receivebytes.Text = ParseLine(data)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The received text is reversed and split on '='. The first part that contains the marker
    ''' string and is exactly 7 characters long is converted with Val, which reads only the leading
    ''' numeric characters. For example, "12.34ab" gives 12.34 and returns "12.34".
    ''' </summary>
    Private Function ParseLine(ByVal data As String) As String
        Dim result As String
        Dim total As Long
        Dim parts() As String
        Dim value As Double
        Try
            data = StrReverse(data)
            parts = data.Split(New Char() {"="c})
            total = parts.Length

            For i As Long = 0 To total - 1
                If InStr(parts(i), ResourceStrings.zuo(3738), CompareMethod.Binary) > 0 Then
                    If parts(i).Length = 7 Then
                        value = Val(parts(i))
                        ' The parsed value is also stored in LocalStorage.DefaultSetting before it
                        ' is returned.
                        LocalStorage.DefaultSetting = value.ToString()
                        value = Val(parts(i))
                        result = value.ToString()
                        Return result
                    End If
                End If
            Next

            ' Used when no part matches; it is the same resource string that SaveSettings writes
            ' for RadioButton2.
            result = ResourceStrings.zuo(3744)
        Catch ex As Exception
            result = ResourceStrings.zuo(3744)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Fires when no reply came before the interval ran out. Clearing the flag here makes a late
    ''' reply be discarded rather than displayed.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        waitingForData = False
        receivebytes.Text = ResourceStrings.zuo(62346)
    End Sub

    ''' <summary>
    ''' Ignored while a wait is already pending. If the port cannot be opened, the error is shown
    ''' and the flag stays false, so the next click retries.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Try
            If Not waitingForData Then
                Dim portOpen As Boolean = SerialPort1.IsOpen
                If portOpen Then
                    waitingForData = True
                    Timer1.Enabled = True
                Else
                    Try
                        SerialPort1.Open() '打开端口
                        portOpen = SerialPort1.IsOpen
                        If portOpen Then
                            waitingForData = True
                            Timer1.Enabled = True
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as Button3_Click, but every failure is swallowed, so callers cannot tell
    ''' whether a wait was started.
    ''' </summary>
    Public Sub Connect()
        Try
            If Not waitingForData Then
                Dim portOpen As Boolean = SerialPort1.IsOpen
                If portOpen Then
                    waitingForData = True
                    Timer1.Enabled = True
                Else
                    Try
                        SerialPort1.Open() '打开端口
                        portOpen = SerialPort1.IsOpen
                        If portOpen Then
                            waitingForData = True
                            Timer1.Enabled = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if it is attached elsewhere.
    ''' </summary>
    Private Sub MenuItem17_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged

    End Sub

End Class
End Namespace
