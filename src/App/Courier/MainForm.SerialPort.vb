' Runs the main window's background database check, its serial scale link and the tabs that host
' child forms. One worker's completion either arms a 10-second timer or starts the worker from
' GetDesignerItemE. Each tick of _timer2 starts a second worker that reads a date, loads a staff
' account and writes a timestamp. That worker's completion may close the application. Serial
' readings pass a gate flag: a received event clears IsPortOpen and the _timer5 tick sets it
' again, which limits how often readings are accepted.
Imports System.IO.Ports
Imports MySql.Data.MySqlClient

Namespace App.Courier
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IsRunning picks the path. When set, a status text is shown and a timer starts ticking every
    ''' 10000 ms, which is 10 seconds. Otherwise another status text is shown and the worker from
    ''' GetDesignerItemE is started, but only when it is not already busy.
    ''' </summary>
    Private Sub HandleWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _backgroundWorker1.RunWorkerCompleted
        If IsRunning Then
            SetToolStripItemText(GetStatusLabel2(Me), Resources2.ResourceStrings.zuo(3470))
            SetTimerEnabled(GetDesignerItemB(Me), True)
            SetTimerInterval(GetDesignerItemB(Me), 10000)
        Else
            SetToolStripItemText(GetStatusLabel2(Me), Resources2.ResourceStrings.zuo(3498))
            SetWorkerReportsProgress(GetDesignerItemE(Me), True)
            SetWorkerSupportsCancellation(GetDesignerItemE(Me), True)
            If Not IsWorkerBusy(GetDesignerItemE(Me)) Then
                StartWorkerAsync(GetDesignerItemE(Me))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler opens no port. It only starts the second worker when that
    ''' worker is idle. Any exception is swallowed, so the handler returns quietly and the timer
    ''' keeps ticking.
    ''' </summary>
    Private Sub OpenPortSafely(ByVal sender As Object, ByVal e As System.EventArgs) Handles _timer2.Tick
        Try
            SetWorkerReportsProgress(GetBackgroundWorker2(Me), True)
            SetWorkerSupportsCancellation(GetBackgroundWorker2(Me), True)
            If Not IsWorkerBusy(GetBackgroundWorker2(Me)) Then
                StartWorkerAsync(GetBackgroundWorker2(Me))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. TryReadLatestDate fills latest by reference and returns success.
    ''' That result goes into IsConnected, which ValidateCompleted reads later. FirstRunTime is
    ''' written through Me.Invoke, so the change happens on the UI thread, and Invoke waits for it,
    ''' so the update further down reads the new value.
    ''' </summary>
    Private Sub DoWorkLoadData(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _backgroundWorker2.DoWork
        Dim latest As DateTime
        IsConnected = TryReadLatestDate(latest, CType(ConnectionOf(Connection), MySqlConnection))
        If IsConnected Then
            Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub() AppStorage.LocalStorage.FirstRunTime = latest))
        End If
        ' The staff account is loaded even when the date read failed. QueryResult carries it to
        ' ValidateCompleted.
        QueryResult = LoadStaffAccount(GetEmployeeNumber(AppStorage.LocalStorage.Options), ConnectionOf(Connection))
        If IsConnected Then
            UpdateStaffTimestamp(GetEmployeeNumber(AppStorage.LocalStorage.Options), AppStorage.LocalStorage.FirstRunTime, ConnectionOf(Connection))
        End If
    End Sub

    ''' <summary>
    ''' Without a connection it falls back as HandleWorkerCompleted does when IsRunning is not set.
    ''' With a connection it checks the loaded account against the stored user name.
    ''' </summary>
    Private Sub ValidateCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _backgroundWorker2.RunWorkerCompleted
        If Not IsConnected Then
            SetToolStripItemText(GetStatusLabel2(Me), Resources2.ResourceStrings.zuo(3498))
            SetWorkerReportsProgress(GetDesignerItemE(Me), True)
            SetWorkerSupportsCancellation(GetDesignerItemE(Me), True)
            If Not IsWorkerBusy(GetDesignerItemE(Me)) Then
                StartWorkerAsync(GetDesignerItemE(Me))
            End If
        Else
            ' CompareStrings returns 0 for equal strings. Because "And" evaluates both sides, both
            ' comparisons always run. For example, a terminal id "A" with user name "B" and store
            ' code "X" leads to exit. The same ids with an empty store code change nothing.
            If CompareStrings(GetTerminalId(QueryResult), AppStorage.LocalStorage.UserNameText, False) <> 0 And CompareStrings(GetStoreCode(QueryResult), "", False) <> 0 Then
                ' The timer is stopped before the modal dialog, so its ticks cannot start new
                ' checks while the dialog is open.
                SetTimerEnabled(GetDesignerItemB(Me), False)
                Dim dialog As New App.Dialogs.DraggableForm(Resources2.ResourceStrings.zuo(3532), Resources2.ResourceStrings.zuo(3560))
                ShowFormDialog(dialog)
                ExitApplication()
            End If
        End If
    End Sub

#Region "串口初始化"
    ''' <summary>
    ''' Reads six values from a file whose path is the startup path joined with a resource-string
    ''' name, all using the same section argument. Each value falls back to "" when missing. They
    ''' stay as text here and are converted in ApplyPortSettings.
    ''' </summary>
    Private Sub ReadSettings()
        ConfigPath = ForwardToHostHelper(ConcatStrings(GetStartupPath(), Resources2.ResourceStrings.zuo(3568)), Resources2.ResourceStrings.zuo(3594), Resources2.ResourceStrings.zuo(3620), "")
        PortName = ForwardToHostHelper(ConcatStrings(GetStartupPath(), Resources2.ResourceStrings.zuo(3568)), Resources2.ResourceStrings.zuo(3594), Resources2.ResourceStrings.zuo(3634), "")
        BaudRateText = ForwardToHostHelper(ConcatStrings(GetStartupPath(), Resources2.ResourceStrings.zuo(3568)), Resources2.ResourceStrings.zuo(3594), Resources2.ResourceStrings.zuo(3654), "")
        DataBitsText = ForwardToHostHelper(ConcatStrings(GetStartupPath(), Resources2.ResourceStrings.zuo(3568)), Resources2.ResourceStrings.zuo(3594), Resources2.ResourceStrings.zuo(3670), "")
        StopBitsText = ForwardToHostHelper(ConcatStrings(GetStartupPath(), Resources2.ResourceStrings.zuo(3568)), Resources2.ResourceStrings.zuo(3594), Resources2.ResourceStrings.zuo(3690), "")
        ParityText = ForwardToHostHelper(ConcatStrings(GetStartupPath(), Resources2.ResourceStrings.zuo(3568)), Resources2.ResourceStrings.zuo(3594), Resources2.ResourceStrings.zuo(3714), "")
    End Sub

    ''' <summary>
    ''' The baud text is parsed as a double, rounded and cast to Integer. Stop bits and parity are
    ''' cast to their enums by value, so "1" gives StopBits.One and "0" gives Parity.None. These
    ''' settings must be set before the port opens, because SerialPort rejects a PortName change
    ''' while it is open.
    ''' </summary>
    Private Sub ApplyPortSettings()
        SetBaudRate(GetDesignerItemF(Me), CInt(RoundValue(ParseDouble(BaudRateText))))
        SetPortName(GetDesignerItemF(Me), PortName)
        SetDataBits(GetDesignerItemF(Me), ParseInt(DataBitsText))
        SetStopBits(GetDesignerItemF(Me), CType(ParseInt(StopBitsText), StopBits))
        SetParity(GetDesignerItemF(Me), CType(ParseInt(ParityText), Parity))
    End Sub
#End Region

    ''' <summary>
    ''' The flag is cleared and the gate timer from GetDesignerItemC is stopped before closing. This
    ''' way no tick can reopen the gate for a closed port. Any failure is shown as a message.
    ''' </summary>
    Public Sub CloseScale()
        Try
            IsPortOpen = False
            SetTimerEnabled(GetDesignerItemC(Me), False)
            ClosePort(GetDesignerItemF(Me))
        Catch ex As Exception
            ShowMessage(GetExceptionMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The port is opened only when ConfigPath equals one resource string. On failure the flag and
    ''' the gate timer are both reset, so no reads are attempted.
    ''' </summary>
    Public Sub StartListening()
        LoadPortSettings(Me)
        If CompareStrings(ConfigPath, Resources2.ResourceStrings.zuo(3118), False) = 0 Then
            Try
                ApplySerialPortSettings(Me)
                OpenSerialPort(GetDesignerItemF(Me))
                IsPortOpen = True
                SetTimerEnabled(GetDesignerItemC(Me), True)
            Catch ex As Exception
                IsPortOpen = False
                SetTimerEnabled(GetDesignerItemC(Me), False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' DataReceived arrives on a secondary thread. Only the first event while the gate is open
    ''' marshals ReadPortData to the form and closes the gate. Later events just discard input until
    ''' MarkPortOpen opens the gate again. The discard runs on every event.
    ''' </summary>
    Public Sub OnDataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles _serialPort1.DataReceived
        If IsPortOpen Then
            InvokeOnControl(Me, New EventHandler(AddressOf ReadPortData))
            IsPortOpen = False
        End If
        DiscardInputBuffer(GetDesignerItemF(Me))
    End Sub

    ''' <summary>
    ''' Runs on the form's thread. The 100 ms sleep lets the rest of a reading arrive before all
    ''' available text is read. Leftover bytes are then discarded, and ForwardToFormMethod's result
    ''' becomes DefaultSetting. Errors are shown as messages.
    ''' </summary>
    Private Sub ReadPortData(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s As String
        Try
            If GetBytesToRead(GetDesignerItemF(Me)) > 0 Then
                SleepThread(100)
                s = DirectCast(ToStringValue(ReadAvailable(GetDesignerItemF(Me))), String)
                DiscardInputBuffer(GetDesignerItemF(Me))
                AppStorage.LocalStorage.DefaultSetting = ForwardToFormMethod(Me, s)
            End If
        Catch ex As Exception
            ShowMessage(GetExceptionMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the text, splits it on '=' and takes the first part where the resource marker is
    ''' found at a position above zero and whose length is exactly 7. For example, a matching part
    ''' of length 6 or 8 is skipped. The matching part is parsed as a double, stored in
    ''' DefaultSetting and returned as text.
    ''' </summary>
    Private Function ExtractValue(ByVal text As String) As String
        Dim result As String
        Try
            text = DirectCast(ReverseString(text), String)
            Dim parts As String() = DirectCast(SplitString(text, New Char() {"="c}), String())
            Dim count As Long = parts.Length
            For index As Long = 0 To count - 1
                If FindIndex(parts(index), Resources2.ResourceStrings.zuo(3738), CompareMethod.Binary) > 0 Then
                    If GetLength(parts(index)) = 7 Then
                        Dim value As Double = ParseDouble(parts(index))
                        AppStorage.LocalStorage.DefaultSetting = value.ToString()
                        value = ParseDouble(parts(index))
                        result = value.ToString()
                        Return result
                    End If
                End If
            Next
            ' This fallback resource string is returned when no part matches. The catch below
            ' returns the same value when any step fails, such as parsing.
            result = Resources2.ResourceStrings.zuo(3744)
        Catch ex As Exception
            result = Resources2.ResourceStrings.zuo(3744)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Each tick reopens the serial gate, so the timer interval sets the least time between
    ''' accepted readings.
    ''' </summary>
    Private Sub MarkPortOpen(ByVal sender As Object, ByVal e As System.EventArgs) Handles _timer5.Tick
        IsPortOpen = True
    End Sub

    ''' <summary>
    ''' On the first click the form is created, hosted in a new tab, and its binding and flag are
    ''' stored. Later clicks reactivate that same tab instead of creating another form. The handlers
    ''' below follow the same pattern.
    ''' </summary>
    Private Sub BindContentSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _userManagementMenuItem.Click
        If Not ContentBound Then
            ContentSource = New UserManagement.UserManagementForm()
            ContentBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), ContentSource)
            ContentBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(ContentBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' A new modal dialog is created on every click, and nothing is kept.
    ''' </summary>
    Private Sub OpenContentDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles _branchManagementMenuItem.Click
        Dim form As New ShopManagement.ShopInfoForm()
        ShowFormDialog(form)
    End Sub

    Private Sub OpenSettingsDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles _salesmanManagementMenuItem.Click
        Dim form As New App.Dispatch.MainForm()
        ShowFormDialog(form)
    End Sub

    Private Sub BindItemSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _dispatchFeeScriptMenuItem.Click
        If Not ItemBound Then
            ItemSource = New ScriptEditor.ScriptEditorForm()
            ItemBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), ItemSource)
            ItemBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(ItemBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' Shares GridBound, GridSource and GridBinding with RebindGridSource. The menu item and the
    ''' image button therefore open one tab.
    ''' </summary>
    Private Sub BindGridSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _getOffScanMenuItem.Click
        If Not GridBound Then
            GridSource = New App.Records.BrowserForm()
            GridBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), GridSource)
            GridBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(GridBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub BindListSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _deliveryScanMenuItem.Click
        If Not FirstDone Then
            FirstService = New App.ConfigForm()
            FirstServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), FirstService)
            FirstDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(FirstServiceBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub BindTreeSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _signScanMenuItem.Click
        If Not SecondDone Then
            SecondService = New Delivery.Forms.DeliveryReceiptForm()
            SecondServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SecondService)
            SecondDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SecondServiceBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub BindMenuSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _problemItemMenuItem.Click
        If Not MenuBound Then
            MenuSource = New Reporting2.ReportEntryForm()
            MenuBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), MenuSource)
            MenuBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(MenuBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub BindChartSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _pickupScanMenuItem.Click
        If Not ChartBound Then
            ChartSource = New App.Designer.MainForm()
            ChartBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), ChartSource)
            ChartBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(ChartBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub OpenDetailsDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles _provinceCodeMenuItem.Click
        Dim form As New RegionLookup.RegionLookupForm()
        ShowFormDialog(form)
    End Sub

    ''' <summary>
    ''' Does the same as BindGridSource. Whichever runs first creates the browser tab, and the other
    ''' reactivates it.
    ''' </summary>
    Private Sub RebindGridSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles _imageButton1.Activated
        If Not GridBound Then
            GridSource = New App.Records.BrowserForm()
            GridBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), GridSource)
            GridBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(GridBinding, k.BindingTarget))
        End If
    End Sub

End Class
End Namespace
