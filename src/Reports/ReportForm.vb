' A report form that puts two date pickers on its toolbar and shows query results for the range
' between them in a ListView and a grid. The first toolbar button filters the grid by the date
' range and also starts BackgroundWorker1. The worker loads a string array, DataList, and sets
' f2read. When it finishes, one totals query runs per element, and each element is listed with its
' fyw and fza totals. Clicking a listed element narrows the grid to that element. Other handlers
' export the grid or copy a cell.
Imports MySql.Data.MySqlClient
Imports App.Dialogs
Imports App.Export
Imports App.Sales.Connections
Imports Waybill
Imports Resources2
Imports ap
Imports cw.ln

Namespace Reports
Partial Class ReportForm

    ''' <summary>
    ''' Filled through LoadStringColumns on the worker thread and read in RunWorkerCompleted, where
    ''' each element gives one ListView row.
    ''' </summary>
    Private DataList() As String
    ''' <summary>
    ''' Holds the return value of LoadStringColumns; the completed handler builds the list only when
    ''' it is True.
    ''' </summary>
    Private f2read As Boolean
    ''' <summary>
    ''' Declared As Object, so their properties are set late-bound through CallByName even though
    ''' each holds a real DateTimePicker.
    ''' </summary>
    Private dtStart As Object = New DateTimePicker()
    Private dtEnd As Object = New DateTimePicker()
    ''' <summary>
    ''' Typed references to dtStart and dtEnd, so Value can be read directly, including from the
    ''' worker thread.
    ''' </summary>
    Private startPicker As DateTimePicker
    Private endPicker As DateTimePicker
    ''' <summary>
    ''' Applied to every DatabaseConnector this form opens.
    ''' </summary>
    Private ddl As New Global.Config.ResourceLoader()

    ''' <summary>
    ''' Both pickers get the same late-bound settings: format Custom, a custom format string and a
    ''' width of 155.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        CallByName(dtStart, ResourceStrings.zuo(11180), CallType.Set, DateTimePickerFormat.Custom)
        CallByName(dtStart, ResourceStrings.zuo(11196), CallType.Set, ResourceStrings.zuo(11224))
        CallByName(dtStart, ResourceStrings.zuo(4296), CallType.Set, 155)
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(DirectCast(dtStart, Control)))
        '时间控件
        CallByName(dtEnd, ResourceStrings.zuo(11180), CallType.Set, DateTimePickerFormat.Custom)
        CallByName(dtEnd, ResourceStrings.zuo(11196), CallType.Set, ResourceStrings.zuo(11224))
        CallByName(dtEnd, ResourceStrings.zuo(4296), CallType.Set, 155)
        ' Inserting at 1 and then at 3 turns items [A,B,C] into [A,start,B,end,C].
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(DirectCast(dtEnd, Control)))
    End Sub

    Private Function GetPath() As String
        Dim path As String = ""

        Return path
    End Function

    Private Sub ReportForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Resets this MainForm flag whenever the form closes.
        My.Forms.MainForm.SeventeenthDone = False
    End Sub

    Private Sub ReportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim btime As DateTime '定义时间
        ' Round-trips the start picker's value through Format and CDate. Both pickers are then set
        ' from that one base value, each with a different appended resource string.
        btime = CDate(Format(CallByName(dtStart, ResourceStrings.zuo(10700), CallType.Get), ResourceStrings.zuo(10714)))
        CallByName(dtStart, ResourceStrings.zuo(10700), CallType.Set, CStr(btime) & ResourceStrings.zuo(10738))
        CallByName(dtEnd, ResourceStrings.zuo(10700), CallType.Set, CStr(btime) & ResourceStrings.zuo(10760))
        ' DoWork reads these, so they must be assigned before the worker first runs.
        startPicker = dtStart
        endPicker = dtEnd
        BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        BsDataGridView1.SelectClause = ResourceStrings.zuo(34652)
        BsDataGridView1.DisplayColumns = ResourceStrings.zuo(34874)
        BsDataGridView1.PrimaryKey = ResourceStrings.zuo(5306)
    End Sub

#Region "查询"

    ''' <summary>
    ''' Uses its own connection, opened and closed within the worker.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim conn As New DatabaseConnector(LoadMode.已发邮件)
        conn.MySqlLink.ApplySettings(ddl)
        conn.TryOpen()
        f2read = WaybillDataAccess.LoadStringColumns(DataList, startPicker, endPicker, conn.MySqlLink.Connection)
        conn.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Cleared first, so results from repeated runs do not pile up.
        ListView1.Items.Clear()
        If f2read Then
            Dim conn As New DatabaseConnector(LoadMode.已发邮件)
            conn.MySqlLink.ApplySettings(ddl)
            conn.TryOpen()
            ' The Finally block closes the connection even if a totals query throws.
            Try
            ' UBound is inclusive: with three elements, i runs from 0 to 2.
            For i As Long = 0 To UBound(DataList, 1)
                Dim item As New ListViewItem(DataList(i))
                Dim result As New QueryResult()
                Dim sql As String = ""
                ' If(DataList(i), "") turns Nothing into an empty string before escaping.
                sql = ResourceStrings.zuo(35054) & Format(startPicker.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(endPicker.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(65036) & MySqlHelper.EscapeString(If(DataList(i), "")) & ResourceStrings.zuo(9962)
                sql = sql & ResourceStrings.zuo(35130)
                result = WaybillDataAccess.GetTotalsRecord(sql, conn.MySqlLink.Connection)
                item.SubItems.Add(CStr(result.fyw))
                item.SubItems.Add(CStr(result.fza))
                ' A row is kept only when fyw is positive; with fyw of 0, the item is queried but
                ' not listed.
                If result.fyw > 0 Then
                    ListView1.Items.Add(item)
                End If
            Next
            Finally
                conn.TryClose()
            End Try
        End If
    End Sub

#End Region

#Region "事件"
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' A click while the worker is busy starts no second load, but the grid below is still
        ' refreshed.
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        Dim conn As New DatabaseConnector(LoadMode.已发邮件)
        conn.MySqlLink.ApplySettings(ddl)
        conn.TryOpen()
        BsDataGridView1.SetConnection(conn.GetMySqlConnection())
        startPicker = dtStart
        endPicker = dtEnd
        Dim where As String
        ' Uses the same date-range clause as the list query, without the per-item condition.
        where = ResourceStrings.zuo(35264) & Format(startPicker.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(endPicker.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)
        where = where & ResourceStrings.zuo(35130)
        BsDataGridView1.WhereClause = where
        BsDataGridView1.RefreshGrid()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If DataExporter.ExportTable(BsDataGridView1.DataGridView1, ResourceStrings.zuo(1822)) Then
            ' The dialog appears only when ExportTable returns True.
            Dim dlg As New DraggableForm(ResourceStrings.zuo(11524), ResourceStrings.zuo(3560))
            dlg.ShowDialog()
        End If
    End Sub

    Private Sub ListView1_MouseClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseClick
        If ListView1.SelectedItems.Count <> 0 Then
            Dim orderNo As String = ""
            ' The first column holds the DataList element the row was built from.
            orderNo = ListView1.SelectedItems(0).SubItems(0).Text
            If orderNo <> "" Then
                Dim conn As New DatabaseConnector(LoadMode.已发邮件)
                conn.MySqlLink.ApplySettings(ddl)
                conn.TryOpen()
                BsDataGridView1.SetConnection(conn.GetMySqlConnection())
                startPicker = dtStart
                endPicker = dtEnd
                Dim where As String = ""
                ' Matches the per-item clause in RunWorkerCompleted, so the grid shows the rows
                ' behind the selected totals.
                where = ResourceStrings.zuo(35054) & Format(startPicker.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(endPicker.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(65036) & MySqlHelper.EscapeString(orderNo) & ResourceStrings.zuo(9962)
                where = where & ResourceStrings.zuo(35130)
                BsDataGridView1.WhereClause = where
                BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

#Region "右键菜单"
    Private Sub MenuStrip_copy_Click(sender As Object, e As EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Try
            Dim orderID_index As Integer = 0
            Dim orderID As String
            If orderID_index >= 0 Then
                orderID = ""
                ' Reads column 0 of the current row. Text that is only whitespace is not copied,
                ' and any exception, such as having no current cell, is caught with no further
                ' action.
                orderID = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(orderID_index).Value)
                If orderID.Trim() <> "" Then
                    Clipboard.SetText(orderID)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region
End Class
End Namespace
