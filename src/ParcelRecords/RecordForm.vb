' Queries MySQL records for a date-time range chosen in two pickers hosted in the toolstrip, then
' shows them in a bound grid and a summary list. The query button does two things at once: it
' starts a background worker that reads summary rows, and it refreshes the grid through a where
' clause built from the pickers. When the worker completes, the summary list is filled on the UI
' thread, and clicking a list row narrows the grid to that row's number. Every database action
' opens its own DatabaseConnector configured from the shared SettingsLoader. The grid also
' supports a text search, export, copying a number and deleting a record.
Imports App.Data.MySql
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Export
Imports App.Sales.Connections
Imports DeliveryData
Imports Resources2

Namespace ParcelRecords
Friend Class RecordForm
    ''' <summary>
    ''' Shared between the worker's DoWork and RunWorkerCompleted handlers; the completed handler
    ''' builds one list row per element.
    ''' </summary>
    Dim sqls() As String
    ''' <summary>
    ''' Result of the background read; the summary list is filled only when it is True.
    ''' </summary>
    Dim posjButton As Boolean
    ''' <summary>
    ''' Declared as Object, so property access on the pickers is late-bound; StartPicker and
    ''' EndPicker give typed access to the same instances.
    ''' </summary>
    Dim DtpStart As Object = New DateTimePicker()
    Dim DtpEnd As Object = New DateTimePicker()
    Dim StartPicker As DateTimePicker
    Dim EndPicker As DateTimePicker
    Dim SettingsLoader As Config.ResourceLoader = New Config.ResourceLoader()

    Private Sub RecordForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Resets the FifteenthDone flag on the main form so it no longer considers this form
        ' active.
        CType(d.AppContext.Current.SelveDor, App.Courier.MainForm).FifteenthDone = False
    End Sub

    Private Sub RecordForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim today As DateTime
        ' The picker defaults to the current moment, and formatting to yyyy-MM-dd drops the time.
        ' For example, 14:30 today becomes today at 00:00:00.
        today = CDate(Format(DtpStart.Value, "yyyy-MM-dd"))
        ' Start and end span the whole current day (00:00:00 to 23:59:59), assigned as strings
        ' that late binding converts back to dates.
        DtpStart.Value = CStr(today) & " 00:00:00"
        DtpEnd.Value = CStr(today) & " 23:59:59"
        ' Typed aliases must be set before any query runs, because the worker reads them off the
        ' UI thread.
        StartPicker = DtpStart
        EndPicker = DtpEnd
        BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        BsDataGridView1.SelectClause = ResourceStrings.zuo(35324)
        BsDataGridView1.DisplayColumns = ResourceStrings.zuo(35564)
        BsDataGridView1.PrimaryKey = ResourceStrings.zuo(5306)
    End Sub

    Public Sub New()
        InitializeComponent()
        DtpStart.Format = DateTimePickerFormat.Custom
        DtpStart.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        ' Sets a property, whose name comes from the resource table, to 155 through late binding
        ' on the Object-typed picker.
        CallByName(DtpStart, ResourceStrings.zuo(4296), CallType.Let, 155)
        ' Index 1 places the start picker after the first toolstrip item, and index 3 later places
        ' the end picker after the item that follows it.
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(DtpStart))
        DtpEnd.Format = DateTimePickerFormat.Custom
        DtpEnd.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        CallByName(DtpEnd, ResourceStrings.zuo(4296), CallType.Let, 155)
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(DtpEnd))
    End Sub

    Private Function Single_listviewSelected() As String
        Dim uin As String = ""
        Return uin
    End Function

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim connector As DatabaseConnector

        ' Uses a separate connection from the UI handlers, because this runs on the worker thread.
        connector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(connector.MySqlLink, MySqlDatabase).ApplySettings(SettingsLoader)
        connector.TryOpen()
        ' Returns whether summary rows were read; the completed handler then iterates sqls using
        ' the same range.
        posjButton = Global.DeliveryData.DataAccess7.ReadRowValues(sqls, StartPicker, EndPicker, CType(connector.MySqlLink, MySqlDatabase).Connection)
        connector.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim i As Long
        Dim connector As DatabaseConnector
        Dim CrossSingleParameter As ap.QueryResult
        Dim sglistView As ListViewItem

        ' The list is cleared even when the read failed, so stale rows from an earlier query never
        ' remain.
        ListView1.Items.Clear()
        If posjButton Then
            connector = New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(connector.MySqlLink, MySqlDatabase).ApplySettings(SettingsLoader)
            connector.TryOpen()
            ' Each sqls entry becomes a list row whose first column is the entry itself and whose
            ' two sub-items come from LookupAccount for the same date range.
            For i = 0 To UBound(sqls)
                sglistView = New ListViewItem(sqls(i))
                CrossSingleParameter = New ap.QueryResult()
                CrossSingleParameter = Global.DeliveryData.DataAccess7.LookupAccount(sqls(i), StartPicker, EndPicker, CType(connector.MySqlLink, MySqlDatabase).Connection)
                sglistView.SubItems.Add(CStr(CrossSingleParameter.fyw))
                sglistView.SubItems.Add(CStr(CrossSingleParameter.fza))
                ListView1.Items.Add(sglistView)
            Next
            connector.TryClose()
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton1.Click
        Dim connector As DatabaseConnector

        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' A click while the worker is still running does not restart it, but the grid below is
        ' still refreshed.
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        connector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(connector.MySqlLink, MySqlDatabase).ApplySettings(SettingsLoader)
        connector.TryOpen()
        BsDataGridView1.SetConnection(connector.GetMySqlConnection())
        StartPicker = DtpStart
        EndPicker = DtpEnd
        ' Filters the grid to the picker range, with both ends formatted by the same resource
        ' format string.
        BsDataGridView1.WhereClause = ResourceStrings.zuo(35762) + Format(StartPicker.Value, ResourceStrings.zuo(6256)) + ResourceStrings.zuo(6990) + Format(EndPicker.Value, ResourceStrings.zuo(6256)) + ResourceStrings.zuo(9962) + IIf(Single_listviewSelected() = "", "", ResourceStrings.zuo(11490) + Single_listviewSelected())
        BsDataGridView1.RefreshGrid()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton2.Click
        Dim tip As DraggableForm

        If DataExporter.ExportTable(BsDataGridView1.DataGridView1, ResourceStrings.zuo(1662)) Then
            tip = New DraggableForm(ResourceStrings.zuo(11524), ResourceStrings.zuo(3560))
            tip.ShowDialog()
        End If
    End Sub

    Private Sub ListView1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        Dim selectedNumber As String
        Dim connector As DatabaseConnector

        If ListView1.SelectedItems.Count <> 0 Then
            selectedNumber = ""
            ' The first column of the first selected row is the number used to filter the grid.
            selectedNumber = ListView1.SelectedItems(0).SubItems(0).Text
            If selectedNumber <> "" Then
                connector = New DatabaseConnector(cw.ln.LoadMode.MySql)
                CType(connector.MySqlLink, MySqlDatabase).ApplySettings(SettingsLoader)
                connector.TryOpen()
                BsDataGridView1.SetConnection(connector.GetMySqlConnection())
                StartPicker = DtpStart
                EndPicker = DtpEnd
                ' Backslashes and single quotes in the number are doubled before it is
                ' concatenated into the where clause, which also keeps the picker range.
                BsDataGridView1.WhereClause = ResourceStrings.zuo(65004) + selectedNumber.Replace("\", "\\").Replace("'", "''") + ResourceStrings.zuo(35806) + ResourceStrings.zuo(7008) + Format(StartPicker.Value, ResourceStrings.zuo(6256)) + ResourceStrings.zuo(6990) + Format(EndPicker.Value, ResourceStrings.zuo(6256)) + ResourceStrings.zuo(9962) + IIf(Single_listviewSelected() = "", "", ResourceStrings.zuo(11490) + Single_listviewSelected())
                BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

    '复制单号
    Private Sub 复制单号ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim JSUtilitiesnumer As String
        Dim i As Integer
        Try
            i = 0
            If i >= 0 Then
                JSUtilitiesnumer = ""
                ' Copies column 0 of the current row; if there is no current cell, the exception
                ' is swallowed and the clipboard is left unchanged.
                JSUtilitiesnumer = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(i).Value)
                If JSUtilitiesnumer.Trim() <> "" Then
                    Clipboard.SetText(JSUtilitiesnumer)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton3.Click
        Dim connector As DatabaseConnector

        ' A blank or whitespace-only search does nothing. Otherwise the grid is filtered by the
        ' text alone, ignoring the date pickers.
        If ToolStripTextBox1.Text.Trim() <> "" Then
            connector = New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(connector.MySqlLink, MySqlDatabase).ApplySettings(SettingsLoader)
            connector.TryOpen()
            BsDataGridView1.SetConnection(connector.GetMySqlConnection())
            StartPicker = DtpStart
            EndPicker = DtpEnd
            BsDataGridView1.WhereClause = ResourceStrings.zuo(11668) + ToolStripTextBox1.Text.Trim().Replace("\", "\\").Replace("'", "''") + ResourceStrings.zuo(9962) + IIf(Single_listviewSelected() = "", "", ResourceStrings.zuo(11490) + Single_listviewSelected())
            BsDataGridView1.RefreshGrid()
        End If
    End Sub

    Private Sub 删除记录ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles 删除记录ToolStripMenuItem.Click
        Dim number As String
        Dim confirm As ConfirmationDialog
        Dim connector As DatabaseConnector = Nothing
        Dim doneTip As DraggableForm
        Dim failTip As DraggableForm
        Try
            Dim rowIndex As Long = -1
            ' An exception before the database is reached, such as no current cell, is swallowed
            ' and no tip is shown; a later one shows the failure tip.
            rowIndex = BsDataGridView1.DataGridView1.CurrentCell.RowIndex
            ' The record number is taken from column 0 of the current row and trimmed before it is
            ' shown and deleted.
            number = CStr(BsDataGridView1.DataGridView1.Rows(rowIndex).Cells(0).Value)
            If number <> "" Then
                confirm = New ConfirmationDialog(ResourceStrings.zuo(11610) & Trim(number), ResourceStrings.zuo(11628))
                If confirm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    connector = New DatabaseConnector(cw.ln.LoadMode.MySql)
                    CType(connector.MySqlLink, MySqlDatabase).ApplySettings(SettingsLoader)
                    connector.TryOpen()
                    ' The grid row is removed locally only after the database command reports
                    ' success, so a failed delete leaves the grid unchanged.
                    If Global.DeliveryData.DataAccess7.ExecuteCommand(Trim(number), connector.GetMySqlConnection()) Then
                        ' Uses the row index captured before the dialog, which still refers to the
                        ' same row because the grid was not refreshed in between.
                        BsDataGridView1.DataGridView1.Rows.RemoveAt(rowIndex)
                        doneTip = New DraggableForm(ResourceStrings.zuo(11640), ResourceStrings.zuo(3560))
                        doneTip.ShowDialog()
                    Else
                        failTip = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                        failTip.ShowDialog()
                    End If
                    connector.TryClose()
                End If
            End If
        Catch ex As Exception
            ' A non-null connector means the failure happened after confirmation, so the
            ' connection is closed and the failure tip is shown.
            If connector IsNot Nothing Then
                connector.TryClose()
                failTip = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                failTip.ShowDialog()
            End If
        End Try
    End Sub

End Class
End Namespace
