' Sets up the courier main window's session and tears it down. On load it hosts a second form in a
' tab (only once), fills the status bar from LocalStorage.Options, applies link settings to two
' connections and starts a background worker, which opens those connections and replaces the clock
' base LocalStorage.FirstRunTime with a date read from MySQL. A tick handler then advances that
' base one second per tick and redraws it, and the closing handler writes it back, shifted by a
' day, for the current employee. RefreshAllCounts shows or hides each menu group and its items by
' permission level and manager name. Two menu handlers open modal dialogs.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports AppStorage
Imports Resources2

Namespace App.Courier
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exceptions from the staff update are swallowed so ExitApplication still runs whatever the
    ''' database state. The written value is the running clock minus one day: a clock reading of
    ''' 10:00:05 becomes 10:00:05 on the previous day.
    ''' </summary>
    Private Sub HandleFormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            UpdateStaffTimestamp(GetEmployeeNumber(LocalStorage.Options), LocalStorage.FirstRunTime.AddDays(-1), ConnectionOf(Connection))
        Catch ex As Exception
        End Try
        ExitApplication()
    End Sub

    Private Sub HandleFormLoad(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Slot1Flag makes the hosting happen once. The first load creates the form, hosts it in a
        ' new tab page and keeps the returned handle in Slot1Extra. Later loads only reactivate
        ' that same tab through the stored handle, so no second instance is built.
        If Not Slot1Flag Then
            Slot1Value = New App.Windows.MainForm()
            Slot1Extra = HostFormInTab(GetTabPages(GetTabControl(Me)), Slot1Value)
            Slot1Flag = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(Slot1Extra, k.BindingTarget))
        End If

        SetTimerEnabled(GetDesignerItemA(Me), True)

        ' This prefix-plus-FirstRunTime text is the same format HandleClockTick rewrites every
        ' tick, so a change here should be mirrored there.
        SetToolStripItemText(GetStatusLabel1(Me), ConcatStrings(ResourceStrings.GetString(3092), LocalStorage.FirstRunTime.ToString()))
        ' Label 3 joins five pieces in order: resource text, employee name, resource text,
        ' employee number, resource text.
        SetToolStripItemText(GetStatusLabel3(Me), ConcatStringArray(New String() {ResourceStrings.GetString(2688), CStr(GetEmployeeName(LocalStorage.Options)), ResourceStrings.GetString(3106), CStr(GetEmployeeNumber(LocalStorage.Options)), ResourceStrings.GetString(3112)}))
        SetToolStripItemText(GetStatusLabel4(Me), ConcatStrings(ResourceStrings.GetString(2746), GetStoreCode(LocalStorage.Options)))

        ApplyMenuPermissions(Me)
        ' Both connections get their link settings here, before the worker is started below.
        ' DoBackgroundWork opens these same two connections, so the settings must already be in
        ' place when it runs.
        ApplyLinkSettings(CType(Connection, App.Sales.Connections.DatabaseConnector).MySqlLink, LocalStorage.Tracker)
        ' The shared connection the data classes take (LocalStorage.SecondaryBuffer) is set up and opened with this one.
        ApplyLinkSettings(LocalStorage.SecondaryBuffer.MySqlLink, LocalStorage.Tracker)

        SetTimerEnabled(GetDesignerItemA(Me), True)

        ' Progress reporting and cancellation are switched on before the start call. The busy
        ' check keeps a repeated load from starting the worker again while an earlier run is still
        ' going.
        SetWorkerReportsProgress(GetDesignerItemE(Me), True)
        SetWorkerSupportsCancellation(GetDesignerItemE(Me), True)
        If Not IsWorkerBusy(GetDesignerItemE(Me)) Then
            StartWorkerAsync(GetDesignerItemE(Me))
        End If

        ' Port settings are loaded before the comparison below, which decides whether the serial
        ' port is opened at all.
        LoadPortSettings(Me)

        ' The serial port is opened only when ConfigPath matches this resource string. On success
        ' IsPortOpen becomes True and timer C runs. Any failure leaves IsPortOpen False and timer
        ' C stopped, and the rest of the load still completes.
        If CompareStrings(ConfigPath, ResourceStrings.GetString(3118), False) = 0 Then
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
    ''' The first check runs outside the Try. It hides the branch-statistics item when the manager
    ''' name differs from a resource value, and nothing in this method shows that item again. Each
    ''' later block asks MatchValues(key, permission level, manager name). If a group is allowed,
    ''' its header is shown and each child is set on its own check. If not, only the header is
    ''' hidden, and the children keep whatever visibility they already had.
    ''' </summary>
    Private Sub RefreshAllCounts()
        Dim allowed As Boolean
        ' Here allowed is True when the names differ, the opposite sense of the MatchValues
        ' results used below.
        allowed = Not (CompareStrings(GetManagerName(LocalStorage.Options), ResourceStrings.GetString(3124), False) = 0)
        If allowed Then
            SetToolStripItemVisible(GetBranchStatisticsMenuItem(Me), False)
        End If

        ' The whole permission pass shares one Try. An exception part-way through stops the
        ' remaining groups, while the visibility changes already made stay in place.
        Try
            '系统设置
            allowed = MatchValues(ResourceStrings.GetString(3130), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
            ' The child checks run only inside an allowed group, so a denied group never
            ' re-evaluates its items.
            If allowed Then
                SetToolStripItemVisible(GetSystemSettingsMenuItem(Me), True)

                allowed = MatchValues(ResourceStrings.GetString(3138), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetParameterSettingsMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetParameterSettingsMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3150), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetScaleMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetScaleMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3162), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetUserManagementMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetUserManagementMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3174), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetSalesmanMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetSalesmanMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3186), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetBranchMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetBranchMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3198), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetDeliveryFeeScriptMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetDeliveryFeeScriptMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3210), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetInhouseTerminalMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetInhouseTerminalMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3222), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetProvinceCodeMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetProvinceCodeMenuItem(Me), False)
                End If
            Else
                SetToolStripItemVisible(GetSystemSettingsMenuItem(Me), False)
            End If

            '派件管理
            allowed = MatchValues(ResourceStrings.GetString(3234), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
            If allowed Then
                SetToolStripItemVisible(GetDeliveryManagementMenuItem(Me), True)

                allowed = MatchValues(ResourceStrings.GetString(3242), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetAlightScanMenuItem(Me), True)
                    ' This scan is reachable from both a menu item and an image button, and one
                    ' permission drives both so they never disagree. The three scans below follow
                    ' the same pattern.
                    SetControlVisible(GetFirstImageButton(Me), True)
                Else
                    SetToolStripItemVisible(GetAlightScanMenuItem(Me), False)
                    SetControlVisible(GetFirstImageButton(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3254), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetDeliveryScanMenuItem(Me), True)
                    SetControlVisible(GetSecondImageButton(Me), True)
                Else
                    SetToolStripItemVisible(GetDeliveryScanMenuItem(Me), False)
                    SetControlVisible(GetSecondImageButton(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3266), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetSignScanMenuItem(Me), True)
                    SetControlVisible(GetThirdImageButton(Me), True)
                Else
                    SetToolStripItemVisible(GetSignScanMenuItem(Me), False)
                    SetControlVisible(GetThirdImageButton(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3278), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetProblemItemMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetProblemItemMenuItem(Me), False)
                End If
            Else
                SetToolStripItemVisible(GetDeliveryManagementMenuItem(Me), False)
            End If

            '收件管理
            allowed = MatchValues(ResourceStrings.GetString(3290), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
            If allowed Then
                SetToolStripItemVisible(GetReceivingManagementMenuItem(Me), True)

                allowed = MatchValues(ResourceStrings.GetString(3298), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    ' Pickup scan pairs its menu item with the fourth image button under a single
                    ' check, like the delivery scans above.
                    SetToolStripItemVisible(GetPickupScanMenuItem(Me), True)
                    SetControlVisible(GetFourthImageButton(Me), True)
                Else
                    SetToolStripItemVisible(GetPickupScanMenuItem(Me), False)
                    SetControlVisible(GetFourthImageButton(Me), False)
                End If
            Else
                SetToolStripItemVisible(GetReceivingManagementMenuItem(Me), False)
            End If

            '代收货款管理
            allowed = MatchValues(ResourceStrings.GetString(3310), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
            If allowed Then
                SetToolStripItemVisible(GetCodManagementMenuItem(Me), True)

                allowed = MatchValues(ResourceStrings.GetString(3318), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetCodEntryMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetCodEntryMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3330), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetCodHandoverMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetCodHandoverMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3342), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetCodQueryMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetCodQueryMenuItem(Me), False)
                End If
            Else
                SetToolStripItemVisible(GetCodManagementMenuItem(Me), False)
            End If

            '数据统计
            allowed = MatchValues(ResourceStrings.GetString(3354), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
            If allowed Then
                SetToolStripItemVisible(GetDataStatisticsMenuItem(Me), True)

                allowed = MatchValues(ResourceStrings.GetString(3362), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetAlightRecordMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetAlightRecordMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3374), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetDeliveryRecordMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetDeliveryRecordMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3386), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetSignRecordMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetSignRecordMenuItem(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3398), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetUnsignedRecordMenuItem(Me), True)
                    ' The separator's visibility follows the unsigned-record item, so it appears
                    ' only when that item does.
                    SetToolStripItemVisible(GetSeparator2(Me), True)
                Else
                    SetToolStripItemVisible(GetUnsignedRecordMenuItem(Me), False)
                    SetToolStripItemVisible(GetSeparator2(Me), False)
                End If

                allowed = MatchValues(ResourceStrings.GetString(3410), GetPermissionLevel(LocalStorage.Options), GetManagerName(LocalStorage.Options))
                If allowed Then
                    SetToolStripItemVisible(GetPickupRecordMenuItem(Me), True)
                Else
                    SetToolStripItemVisible(GetPickupRecordMenuItem(Me), False)
                End If
            Else
                SetToolStripItemVisible(GetDataStatisticsMenuItem(Me), False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HandleClockTick(sender As Object, e As EventArgs) Handles _timer1.Tick
        ' The clock advances by adding one second per tick rather than reading the system time.
        ' The display is therefore the last base value plus the ticks counted since. For example,
        ' if the worker sets the base to 09:00:00, ninety ticks later the label shows 09:01:30.
        LocalStorage.FirstRunTime = LocalStorage.FirstRunTime.AddSeconds(1)

        SetToolStripItemText(GetStatusLabel1(Me), ConcatStrings(ResourceStrings.GetString(3092), LocalStorage.FirstRunTime.ToString()))
    End Sub

    Private Sub HandleOpenSettings(sender As System.Object, e As System.EventArgs) Handles _parameterSettingsMenuItem.Click
        ' The configuration form is shown through ShowFormDialog. No result from it is read back
        ' here.
        Dim settingsForm As New Dialogs3.ConfigurationForm()
        ShowFormDialog(settingsForm)
    End Sub

    Private Sub HandleOpenDetail(sender As System.Object, e As System.EventArgs) Handles _electronicScaleMenuItem.Click
        ' The scale port is closed before the terminal form opens and reopened only after
        ' ShowFormDialog returns. This frees the port for the terminal while that form is up.
        CloseScalePort(Me)
        Dim terminalForm As New SerialTerminal.TerminalForm()
        ShowFormDialog(terminalForm)
        ReopenScalePort(Me)
    End Sub

    ''' <summary>
    ''' Runs the resource query on an already-open connection and reads column 0 of the first row as
    ''' a DateTime into latestDate. It returns True only when a row exists and that read succeeds.
    ''' With no row, or on any exception, it returns False and latestDate is not assigned. Callers
    ''' must therefore test the result before using the value.
    ''' </summary>
    Private Function TryReadLatestDate(ByRef latestDate As DateTime, mySqlConnection As MySqlConnection) As Boolean
        Dim result As Boolean
        Dim command As MySqlCommand
        Dim reader As MySqlDataReader = Nothing
        Dim hasRow As Boolean
        Try
            Dim sql As String = ResourceStrings.GetString(3422)
            command = New MySqlCommand(sql, mySqlConnection)
            reader = CType(ExecuteMySqlReader(command), MySqlDataReader)
            hasRow = ReadMySqlRow(reader)
            If hasRow Then
                latestDate = GetMySqlDateTime(reader, 0)
                result = True
            Else
                result = False
            End If
        Catch ex As Exception
            result = False
        Finally
            ' The reader is closed in Finally, so it is released on success, on an empty result
            ' and on failure alike. The Nothing check covers a throw before the reader was
            ' obtained.
            If reader IsNot Nothing Then
                CloseMySqlReader(reader)
            End If
        End Try
        Return result
    End Function

    Private Sub DoBackgroundWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _backgroundWorker1.DoWork
        Dim ready As Boolean
        Try
            ' This runs on the worker thread. IsRunning records only the primary connector's open
            ' result, and only that result decides whether the date is read. The secondary
            ' connector is opened as well, but its outcome does not affect ready.
            IsRunning = TryOpenConnector(Connection)
            TryOpenConnector(LocalStorage.SecondaryBuffer)
            ready = IsRunning
            If ready Then
                ' A successful read replaces, on the UI thread, the clock base that
                ' HandleClockTick keeps advancing. A failed read leaves it unchanged.
                Dim latest As DateTime
                ' The date is read through the primary connection that was just opened, which
                ' meets TryReadLatestDate's requirement for an open connection.
                If TryReadLatestDate(latest, CType(ConnectionOf(Connection), MySqlConnection)) Then
                    ' Me.Invoke blocks the worker until the UI thread has made the assignment. The
                    ' worker's DoWork ends only after FirstRunTime is replaced.
                    Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub() LocalStorage.FirstRunTime = latest))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
