' Shows waybill records for the configured outlet code within a date range chosen with two date
' pickers added to the toolbar. The search button starts a background worker that fills the branch
' name array and a success flag. When the worker completes, the UI thread queries a count and
' amount for each branch into the list view. The same button, a click on a branch and a text
' search each rebuild the grid's where clause from resource strings, the pickers and the outlet
' condition. Export, copying a code and deleting a record then act on the grid.
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Export
Imports App.Sales.Connections
Imports AppStorage
Imports MySql.Data.MySqlClient
Imports Resources2
Imports Waybills

Namespace Database
Partial Friend Class RecordForm
    Inherits System.Windows.Forms.Form

    Private BranchNames As String()
    Private LoadOk As Boolean
    ''' <summary>
    ''' Declared As Object so the constructor can set its properties late-bound through CallByName;
    ''' it is cast to DateTimePicker wherever it is hosted or read.
    ''' </summary>
    Private StartDatePicker As Object = New DateTimePicker()
    Private EndDatePicker As Object = New DateTimePicker()
    ''' <summary>
    ''' Both selected-picker fields are set in Load and set again before each query, always to the
    ''' same two picker objects.
    ''' </summary>
    Private SelectedStartPicker As DateTimePicker
    Private SelectedEndPicker As DateTimePicker
    Private DbSettings As Global.Config.ResourceLoader = New Global.Config.ResourceLoader()

    Public Sub New()
        InitializeComponent()

        ' Sets three properties whose names come from resource strings, with the same values for
        ' both pickers.
        CallByName(StartDatePicker, ResourceStrings.GetString(11180), CallType.Let, DateTimePickerFormat.Custom)
        CallByName(StartDatePicker, ResourceStrings.GetString(11196), CallType.Let, ResourceStrings.GetString(11224))
        CallByName(StartDatePicker, ResourceStrings.GetString(4296), CallType.Let, 155)
        ' The start picker goes in at toolbar index 1; the end picker is inserted afterwards at
        ' index 3, so that index already counts the start picker.
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(CType(StartDatePicker, Control)))

        CallByName(EndDatePicker, ResourceStrings.GetString(11180), CallType.Let, DateTimePickerFormat.Custom)
        CallByName(EndDatePicker, ResourceStrings.GetString(11196), CallType.Let, ResourceStrings.GetString(11224))
        CallByName(EndDatePicker, ResourceStrings.GetString(4296), CallType.Let, 155)
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(CType(EndDatePicker, Control)))

        ' DoWork is attached here by hand, while RunWorkerCompleted is bound through Handles
        ' below.
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
    End Sub

    Private Sub RecordForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the main form's flag whenever this form closes, whatever the close reason.
        My.Forms.MainForm.Slot17Flag = False
    End Sub

    Private Sub RecordForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim today As Date
        ' Reads a start-picker property named by a resource string, formats it with a resource
        ' pattern, then converts the text back to a Date.
        today = CDate(Format(CallByName(StartDatePicker, ResourceStrings.GetString(10700), CallType.Get), ResourceStrings.GetString(10714)))
        ' The start and end pickers each get that date plus a different resource suffix, so both
        ' open on the same day.
        CallByName(StartDatePicker, ResourceStrings.GetString(10700), CallType.Let, CStr(today) & ResourceStrings.GetString(10738))
        CallByName(EndDatePicker, ResourceStrings.GetString(10700), CallType.Let, CStr(today) & ResourceStrings.GetString(10760))
        SelectedStartPicker = CType(StartDatePicker, DateTimePicker)
        SelectedEndPicker = CType(EndDatePicker, DateTimePicker)
        BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        BsDataGridView1.SelectClause = ResourceStrings.GetString(34108)
        BsDataGridView1.DisplayColumns = ResourceStrings.GetString(34354)
        BsDataGridView1.PrimaryKey = ResourceStrings.GetString(5306)
    End Sub

    Private Function GetStoreCondition() As String
        Dim condition As String = ""
        ' Because condition is still empty at the test, IIf always picks its first string. IIf
        ' evaluates both branches anyway. The result is therefore never empty.
        condition = condition + IIf(condition = "", ResourceStrings.GetString(11394) & LocalStorage.Options.WangDianDaiMa & ResourceStrings.GetString(9962), ResourceStrings.GetString(11416) & LocalStorage.Options.WangDianDaiMa & ResourceStrings.GetString(9962))
        Return condition
    End Function

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(DbSettings)
        conn.TryOpen()
        ' Runs on the worker thread. The Boolean result goes to LoadOk, and the completion handler
        ' reads BranchNames only when this returned True.
        LoadOk = WaybillDataAccess.CollectWaybillCodes(BranchNames, SelectedStartPicker, SelectedEndPicker, LocalStorage.Options.WangDianDaiMa, conn.MySqlLink.Connection)
        conn.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' The list is cleared before the flag check, so a failed load leaves it empty rather than
        ' showing stale branches.
        ListView1.Items.Clear()
        If Not LoadOk Then
            Return
        End If

        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(DbSettings)
        conn.TryOpen()
        ' One summary query per branch on the UI thread, over a single shared connection. With
        ' three branch names, three rows are added, each showing name, count and amount.
        For i As Long = 0 To UBound(BranchNames, 1)
            Dim item As New ListViewItem(BranchNames(CInt(i)))
            Dim summary As New ap.QueryResult
            summary = WaybillDataAccess.GetWaybillSummary(BranchNames(CInt(i)), SelectedStartPicker, SelectedEndPicker, LocalStorage.Options.WangDianDaiMa, conn.MySqlLink.Connection)
            item.SubItems.Add(CStr(summary.TotalCount))
            item.SubItems.Add(CStr(summary.TotalAmount))
            ListView1.Items.Add(item)
        Next
        conn.TryClose()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        ' The flags are set on every click. If a run is still busy, no new run starts, but the
        ' grid below is refreshed regardless.
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If

        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(DbSettings)
        conn.TryOpen()
        BsDataGridView1.SetConnection(conn.GetMySqlConnection())
        SelectedStartPicker = CType(StartDatePicker, DateTimePicker)
        SelectedEndPicker = CType(EndDatePicker, DateTimePicker)
        ' The where clause is a resource prefix, the start date, a resource joiner, the end date
        ' and a closing resource string. Since GetStoreCondition never returns empty, the outlet
        ' joiner and condition are always appended, and the method is called twice.
        BsDataGridView1.WhereClause = ResourceStrings.GetString(34558) + Format(SelectedStartPicker.Value, ResourceStrings.GetString(6256)) + ResourceStrings.GetString(6990) + Format(SelectedEndPicker.Value, ResourceStrings.GetString(6256)) + ResourceStrings.GetString(9962) + IIf(GetStoreCondition() = "", "", ResourceStrings.GetString(11490) + GetStoreCondition())
        BsDataGridView1.RefreshGrid()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click
        Dim exported As Boolean = DataExporter.ExportTable(BsDataGridView1.DataGridView1, ResourceStrings.GetString(1720))
        If exported Then
            Dim message As New DraggableForm(ResourceStrings.GetString(11524), ResourceStrings.GetString(3560))
            message.ShowDialog()
        End If
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseClick
        Dim branchName As String
        Dim conn As DatabaseConnector

        ' Only the first selected item's first column, the branch name, is used; a click with
        ' nothing selected or a blank name changes nothing.
        If ListView1.SelectedItems.Count <> 0 Then
            branchName = ""
            branchName = ListView1.SelectedItems(0).SubItems(0).Text
            If branchName <> "" Then
                conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
                conn.MySqlLink.ApplySettings(DbSettings)
                conn.TryOpen()
                BsDataGridView1.SetConnection(conn.GetMySqlConnection())
                SelectedStartPicker = CType(StartDatePicker, DateTimePicker)
                SelectedEndPicker = CType(EndDatePicker, DateTimePicker)
                ' The branch name is passed through MySqlHelper.EscapeString before concatenation,
                ' then the same date range and outlet condition as the search button are added.
                BsDataGridView1.WhereClause = ResourceStrings.GetString(11538) + MySqlHelper.EscapeString(branchName) + ResourceStrings.GetString(34602) + ResourceStrings.GetString(7008) + Format(SelectedStartPicker.Value, ResourceStrings.GetString(6256)) + ResourceStrings.GetString(6990) + Format(SelectedEndPicker.Value, ResourceStrings.GetString(6256)) + ResourceStrings.GetString(9962) + IIf(GetStoreCondition() = "", "", ResourceStrings.GetString(11490) + GetStoreCondition())
                BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton3.Click
        ' Whitespace-only input is ignored, and the trimmed text is what gets escaped and
        ' searched.
        If ToolStripTextBox1.Text.Trim() <> "" Then
            Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
            conn.MySqlLink.ApplySettings(DbSettings)
            conn.TryOpen()
            BsDataGridView1.SetConnection(conn.GetMySqlConnection())
            SelectedStartPicker = CType(StartDatePicker, DateTimePicker)
            SelectedEndPicker = CType(EndDatePicker, DateTimePicker)
            ' Unlike the other filters, this one has no date range, only the escaped text and the
            ' outlet condition.
            BsDataGridView1.WhereClause = ResourceStrings.GetString(11668) + MySqlHelper.EscapeString(ToolStripTextBox1.Text.Trim()) + ResourceStrings.GetString(9962) + IIf(GetStoreCondition() = "", "", ResourceStrings.GetString(11490) + GetStoreCondition())
            BsDataGridView1.RefreshGrid()
        End If
    End Sub

    Private Sub 复制单号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim orderNumber As String
        Try
            ' The code is always read from column 0 of the current row, so the index check always
            ' passes.
            Dim columnIndex As Integer = 0
            If columnIndex >= 0 Then
                orderNumber = ""
                ' Any exception, such as having no current cell or a value CStr cannot convert, is
                ' caught below and nothing is copied.
                orderNumber = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(columnIndex).Value)
                ' A blank or whitespace-only value leaves the clipboard untouched.
                If orderNumber.Trim() <> "" Then
                    Clipboard.SetText(orderNumber)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub 删除记录ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 删除记录ToolStripMenuItem.Click
        Dim orderNumber As String
        Dim confirm As ConfirmationDialog
        Dim conn As DatabaseConnector = Nothing
        Dim deletedMessage As DraggableForm
        Dim failedMessage As DraggableForm
        Try
            ' The row index is captured before the modal dialog, and that same index is removed on
            ' success. An exception before the database is reached, such as having no current cell,
            ' is swallowed without a message; a later one shows the failure message.
            Dim rowIndex As Long = -1
            rowIndex = BsDataGridView1.DataGridView1.CurrentCell.RowIndex
            orderNumber = CStr(BsDataGridView1.DataGridView1.Rows(CInt(rowIndex)).Cells(0).Value)
            ' An empty code skips the dialog. A code that is only whitespace still reaches it and
            ' is trimmed before display and deletion.
            If orderNumber <> "" Then
                confirm = New ConfirmationDialog(ResourceStrings.GetString(11610) & Trim(orderNumber), ResourceStrings.GetString(11628))
                If confirm.ShowDialog() = DialogResult.OK Then
                    conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
                    conn.MySqlLink.ApplySettings(DbSettings)
                    conn.TryOpen()
                    ' The delete is scoped by the outlet code as well as the trimmed order code,
                    ' and the grid row is removed only when this returns True.
                    If WaybillDataAccess.DeleteOutletWaybillItem(Trim(orderNumber), LocalStorage.Options.WangDianDaiMa, conn.GetMySqlConnection()) Then
                        BsDataGridView1.DataGridView1.Rows.RemoveAt(CInt(rowIndex))
                        deletedMessage = New DraggableForm(ResourceStrings.GetString(11640), ResourceStrings.GetString(3560))
                        deletedMessage.ShowDialog()
                    Else
                        failedMessage = New DraggableForm(ResourceStrings.GetString(11654), ResourceStrings.GetString(3560))
                        failedMessage.ShowDialog()
                    End If
                End If
            End If
        Catch ex As Exception
            If conn IsNot Nothing Then
                failedMessage = New DraggableForm(ResourceStrings.GetString(11654), ResourceStrings.GetString(3560))
                failedMessage.ShowDialog()
            End If
        Finally
            ' Runs on success, failure and cancel alike, but closes only a connection opened after
            ' the user confirmed.
            If conn IsNot Nothing Then
                conn.TryClose()
            End If
        End Try
    End Sub
End Class
End Namespace
