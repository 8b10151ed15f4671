' A Windows form for querying orders over a month range picked with two toolbar date pickers,
' filling a summary list and a data grid from a MySQL database. The query button starts a
' background worker, which fills str1 and the flag goo. When it completes, the UI thread opens
' another connection and adds one list row per str1 element with two summary values. Each grid
' query replaces the grid's WhereClause: a date range, the clicked list item plus dates, or the
' toolbar text. The context menu copies or deletes the record of the grid's current row.
Imports MySql.Data.MySqlClient
Imports Resources2
Imports App.Sales
Imports App.Sales.Connections
Imports App.Data.MySql
Imports App.Export
Imports App.Dialogs
Imports App.Dialogs2

Namespace OrderTracking
Partial Class OrderQueryForm

    ''' <summary>
    ''' Filled on the worker thread by FetchStringRow and read in RunWorkerCompleted; each element
    ''' becomes the first column of one list row.
    ''' </summary>
    Private str1() As Object
    ''' <summary>
    ''' Result of FetchStringRow; the summary list is refilled only when this is True.
    ''' </summary>
    Private goo As Boolean
    ''' <summary>
    ''' Typed as Object, so the property writes in the constructor and Load are late-bound; this
    ''' picker is the start of the range and LastDate1 the end.
    ''' </summary>
    Private LastDate0 As Object = New DateTimePicker
    Private LastDate1 As Object = New DateTimePicker
    ''' <summary>
    ''' Typed views of the two pickers, passed to the SalesData calls and used to format the WHERE
    ''' dates.
    ''' </summary>
    Private d1, d2 As DateTimePicker
    Private mySettings As Config.ResourceLoader = New Config.ResourceLoader

    Private Sub OrderQueryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears a flag on the main form when this form closes.
        My.Forms.MainForm.FourteenthDone = False
    End Sub

    Private Sub OrderQueryForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Reads a picker property named by a resource string, formats it and parses it back to a
        ' Date; the next two lines write that date, each with a different suffix, into the same
        ' property of both pickers.
        Dim tDate As Date = CDate(Format(CallByName(LastDate0, ResourceStrings.zuo(10700), CallType.Get), ResourceStrings.zuo(10714)))
        CallByName(LastDate0, ResourceStrings.zuo(10700), CallType.Let, CStr(tDate) & ResourceStrings.zuo(10738))
        CallByName(LastDate1, ResourceStrings.zuo(10700), CallType.Let, CStr(tDate) & ResourceStrings.zuo(10760))
        d1 = CType(LastDate0, DateTimePicker)
        d2 = CType(LastDate1, DateTimePicker)
        ' Select clause, display columns and primary key are set only here; later handlers change
        ' only the connection and WhereClause.
        BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        BsDataGridView1.SelectClause = ResourceStrings.zuo(34652)
        BsDataGridView1.DisplayColumns = ResourceStrings.zuo(34874)
        BsDataGridView1.PrimaryKey = ResourceStrings.zuo(5306)
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because ToolStrip1 does not exist until then.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LastDate0.Format = DateTimePickerFormat.Custom
        ' The custom format shows only year and month.
        LastDate0.CustomFormat = "yyyy年MM月"
        ' Sets a late-bound picker property, named by a resource string, to 155.
        CallByName(LastDate0, ResourceStrings.zuo(4296), CallType.Let, 155)
        ' Inserting at 1 and then at 3 places each picker after an existing toolbar item.
        Me.ToolStrip1.Items.Insert(1, New ToolStripControlHost(LastDate0))
        LastDate1.Format = DateTimePickerFormat.Custom
        LastDate1.CustomFormat = "yyyy年MM月"
        CallByName(LastDate1, ResourceStrings.zuo(4296), CallType.Let, 155)
        Me.ToolStrip1.Items.Insert(3, New ToolStripControlHost(LastDate1))
    End Sub

    ''' <summary>
    ''' Returns an empty string, so each IIf that uses it adds no extra condition.
    ''' </summary>
    Private Function GetExtraFilter() As String
        Dim sSql As String = ""
        Return sSql
    End Function

    ''' <summary>
    ''' Runs on the worker thread with its own connection; the results go into fields rather than
    ''' e.Result, and the connection is closed before the handler returns.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(conn.MySqlLink, MySqlDatabase).ApplySettings(mySettings)
        conn.TryOpen()
        goo = SalesData.FetchStringRow(str1, d1, d2, CType(conn.MySqlLink, MySqlDatabase).Connection)
        conn.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ListView1.Items.Clear()
        ' The list is cleared even when the fetch returned False, leaving it empty.
        If (goo = True) Then
            Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(conn.MySqlLink, MySqlDatabase).ApplySettings(mySettings)
            conn.TryOpen()
            Try
            ' For example, three elements in str1 produce three FindSummary calls on one
            ' connection and three rows, each holding its string, fyw and fza.
            For i As Long = 0 To UBound(str1)
                Dim lvItem As New ListViewItem(CType(str1(i), String))
                Dim zj1 As New ap.QueryResult
                zj1 = SalesData.FindSummary(str1(i), d1, d2, CType(conn.MySqlLink, MySqlDatabase).Connection)
                lvItem.SubItems.Add(CStr(zj1.fyw))
                lvItem.SubItems.Add(CStr(zj1.fza))
                ListView1.Items.Add(lvItem)
            Next
            Finally
                ' Closes the connection even if a lookup or conversion throws.
                conn.TryClose()
            End Try
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' RunWorkerAsync throws if the worker is still busy, so a click during a running fetch
        ' refreshes only the grid.
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        ' This grid query runs on the UI thread at the same time as the worker's fetch.
        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(conn.MySqlLink, MySqlDatabase).ApplySettings(mySettings)
        conn.TryOpen()
        BsDataGridView1.SetConnection(conn.GetMySqlConnection())
        d1 = CType(LastDate0, DateTimePicker)
        d2 = CType(LastDate1, DateTimePicker)
        ' The clause is the prefix, the formatted start month, a joiner, the formatted end month
        ' and a suffix; a non-empty extra filter would be appended after another joiner.
        BsDataGridView1.WhereClause = CStr((ResourceStrings.zuo(11446) & Format(d1.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(d2.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)) + IIf(GetExtraFilter() = "", "", ResourceStrings.zuo(11490) & GetExtraFilter()))
        BsDataGridView1.RefreshGrid()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Dim ok As Boolean = DataExporter.ExportTable(BsDataGridView1.DataGridView1, ResourceStrings.zuo(1604))
        If ok Then
            Dim msg As New DraggableForm(ResourceStrings.zuo(11524), ResourceStrings.zuo(3560))
            msg.ShowDialog()
        End If
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        If ListView1.SelectedItems.Count <> 0 Then
            Dim str As String = ""
            ' Takes the first column of the first selected item; a blank value runs no query.
            str = ListView1.SelectedItems(0).SubItems(0).Text
            If str <> "" Then
                Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                CType(conn.MySqlLink, MySqlDatabase).ApplySettings(mySettings)
                conn.TryOpen()
                BsDataGridView1.SetConnection(conn.GetMySqlConnection())
                d1 = CType(LastDate0, DateTimePicker)
                d2 = CType(LastDate1, DateTimePicker)
                ' The item text is escaped with MySqlHelper.EscapeString before being joined with
                ' the same date range the query button uses.
                BsDataGridView1.WhereClause = CStr((ResourceStrings.zuo(65004) & MySqlHelper.EscapeString(str) & ResourceStrings.zuo(11568) & ResourceStrings.zuo(7008) & Format(d1.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(d2.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)) + IIf(GetExtraFilter() = "", "", ResourceStrings.zuo(11490) & GetExtraFilter()))
                BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Whitespace-only input runs no query; the trimmed text is escaped before use.
        If ToolStripTextBox1.Text.Trim() <> "" Then
            Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(conn.MySqlLink, MySqlDatabase).ApplySettings(mySettings)
            conn.TryOpen()
            BsDataGridView1.SetConnection(conn.GetMySqlConnection())
            d1 = CType(LastDate0, DateTimePicker)
            d2 = CType(LastDate1, DateTimePicker)
            ' This clause has no date range, even though d1 and d2 are refreshed just above.
            BsDataGridView1.WhereClause = CStr((ResourceStrings.zuo(11668) & MySqlHelper.EscapeString(ToolStripTextBox1.Text.Trim()) & ResourceStrings.zuo(9962)) + IIf(GetExtraFilter() = "", "", ResourceStrings.zuo(11490) & GetExtraFilter()))
            BsDataGridView1.RefreshGrid()
        End If
    End Sub

    Private Sub 复制单号ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Try
            Dim i As Integer = 0
            If i >= 0 Then
                Dim str As String = ""
                ' Copies the first cell of the current row; any exception, such as having no
                ' current cell, is ignored.
                str = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(i).Value)
                ' Blank values are not copied, so the clipboard keeps its old content.
                If str.Trim() <> "" Then
                    Clipboard.SetText(str)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub 删除记录ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除记录ToolStripMenuItem.Click
        Try
            Dim i As Long = -1
            ' The row index is saved before the dialog opens, and the same index is used to remove
            ' the row afterwards.
            i = BsDataGridView1.DataGridView1.CurrentCell.RowIndex
            Dim str As String = CStr(BsDataGridView1.DataGridView1.Rows(CInt(i)).Cells(0).Value)
            If str <> "" Then
                Dim ask As New ConfirmationDialog(ResourceStrings.zuo(11610) & Trim(str), ResourceStrings.zuo(11628))
                If ask.ShowDialog() = DialogResult.OK Then
                    Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                    CType(conn.MySqlLink, MySqlDatabase).ApplySettings(mySettings)
                    conn.TryOpen()
                    Try
                    ' The trimmed first-cell value is the key passed to the delete command.
                    If SalesData.RunDeleteCommand(Trim(str), conn.GetMySqlConnection()) Then
                        ' On success the row is removed from the grid directly, without running
                        ' the query again.
                        BsDataGridView1.DataGridView1.Rows.RemoveAt(CInt(i))
                        Dim okMsg As New DraggableForm(ResourceStrings.zuo(11640), ResourceStrings.zuo(3560))
                        okMsg.ShowDialog()
                    Else
                        Dim failMsg As New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                        failMsg.ShowDialog()
                    End If
                    Finally
                        conn.TryClose()
                    End Try
                End If
            End If
        Catch ex As Exception
            ' An error from any step, including opening the connection or reading the cell, is
            ' shown in a dialog instead of being raised.
            Dim errMsg As New DraggableForm(ex.Message, ResourceStrings.zuo(3560))
            errMsg.ShowDialog()
        End Try
    End Sub
End Class
End Namespace
