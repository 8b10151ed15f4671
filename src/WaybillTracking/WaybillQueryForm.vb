' Lets the user pick a date range and see waybill codes with per-code summaries in a list, browse
' matching records in a data grid, export them, copy a code, and delete a record. The first
' toolbar button starts a BackgroundWorker. Its DoWork fills ComPorts and DataReady, and
' RunWorkerCompleted turns them into list rows. The same click also filters the grid by the date
' range. Clicking a list row narrows the grid to that code within the range. The third button
' searches by the text box alone. DateTimePicker1 and DateTimePicker2 are reassigned from the
' toolbar pickers before every query.
Namespace WaybillTracking
Partial Friend Class WaybillQueryForm

    ''' <summary>
    ''' Code list filled by ReadCodeList in DoWork and read in RunWorkerCompleted, which walks
    ''' indexes 0 through UBound.
    ''' </summary>
    Private ComPorts() As String
    ''' <summary>
    ''' Result of ReadCodeList; RunWorkerCompleted builds list rows only when it is True.
    ''' </summary>
    Private DataReady As Boolean
    ''' <summary>
    ''' Declared As Object, so Format, CustomFormat, Width and Value on these pickers are late-bound
    ''' calls resolved at run time.
    ''' </summary>
    Private StartPicker As Object = New DateTimePicker
    Private EndPicker As Object = New DateTimePicker
    ''' <summary>
    ''' Aliases of StartPicker and EndPicker, passed to the repository calls and read for the where
    ''' clauses.
    ''' </summary>
    Private DateTimePicker1 As DateTimePicker
    Private DateTimePicker2 As DateTimePicker
    ''' <summary>
    ''' Supplies the settings applied to every new DatabaseConnector created in this form.
    ''' </summary>
    Private ResourceLoader1 As New Global.Config.ResourceLoader

    ''' <summary>
    ''' Insertion indexes count items already present. For toolbar items [A, B, C], inserting at 1
    ''' gives [A, Start, B, C], and inserting at 3 then gives [A, Start, B, End, C].
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '设置日期格式为年月日
        StartPicker.Format = DateTimePickerFormat.Custom
        StartPicker.CustomFormat = "yyyy-MM-dd"
        StartPicker.Width = 155
        ' 创建并安装 ToolStripControlHost，将它们添加到工具栏 ToolStrip中
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(StartPicker))
        EndPicker.Format = DateTimePickerFormat.Custom
        EndPicker.CustomFormat = "yyyy-MM-dd"
        EndPicker.Width = 155
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(EndPicker))
        ' DoWork is wired here because its handler has no Handles clause, while RunWorkerCompleted
        ' uses Handles.
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
    End Sub

    ''' <summary>
    ''' Resets the flag on the main form whenever this form closes.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        My.Forms.MainForm.SixteenthDone = False

    End Sub
    ''' <summary>
    ''' Both pickers start from the same formatted date taken from StartPicker. Each gets a
    ''' different resource suffix, and the combined string is converted implicitly to Date.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim 日期 As Date
        日期 = Format(StartPicker.Value, Resources2.ResourceStrings.zuo(10714))
        StartPicker.Value = 日期 & Resources2.ResourceStrings.zuo(10738)
        EndPicker.Value = 日期 & Resources2.ResourceStrings.zuo(10760)
        DateTimePicker1 = StartPicker
        DateTimePicker2 = EndPicker
        ' Grid columns keep fixed widths, and the select clause, displayed columns and primary key
        ' come from resource strings.
        Me.BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.BsDataGridView1.SelectClause = Resources2.ResourceStrings.zuo(34108)
        Me.BsDataGridView1.DisplayColumns = Resources2.ResourceStrings.zuo(34354)
        Me.BsDataGridView1.PrimaryKey = Resources2.ResourceStrings.zuo(5306)
    End Sub

    Private Function 获取SQL语句() As String
        Dim selectSql As String = ""
        Return selectSql
    End Function

    ''' <summary>
    ''' Runs off the UI thread and uses its own connection, opened and closed within this handler.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim bshd As App.Sales.Connections.DatabaseConnector
        bshd = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySqlCon)
        bshd.MySqlLink.ApplySettings(ResourceLoader1)
        bshd.TryOpen()
        DataReady = DataAccess7.WaybillRepository.ReadCodeList(ComPorts, DateTimePicker1, DateTimePicker2, bshd.MySqlLink.Connection)
        bshd.TryClose()
    End Sub

    ''' <summary>
    ''' Clears the list first, so a failed read leaves it empty. One connection serves every summary
    ''' query. With three codes, UBound is 2, the loop runs 0..2, and three rows are added, each
    ''' with the code and two summary subitems.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim results As ap.QueryResult
        Dim bshd As App.Sales.Connections.DatabaseConnector
        Dim Listviewitem1 As System.Windows.Forms.ListViewItem
        ListView1.Items.Clear()
        If DataReady Then
            bshd = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySqlCon)
            bshd.MySqlLink.ApplySettings(ResourceLoader1)
            bshd.TryOpen()
            For i As Long = 0 To UBound(ComPorts) Step 1
                Listviewitem1 = New System.Windows.Forms.ListViewItem(ComPorts(i))
                results = New ap.QueryResult
                results = DataAccess7.WaybillRepository.GetWaybillSummary(ComPorts(i), DateTimePicker1, DateTimePicker2, bshd.MySqlLink.Connection)
                Listviewitem1.SubItems.Add(results.fyw)
                Listviewitem1.SubItems.Add(results.fza)
                ListView1.Items.Add(Listviewitem1)
            Next
            bshd.TryClose()
        End If
    End Sub

    ''' <summary>
    ''' The list refresh starts only when the worker is idle, but the grid is re-queried on every
    ''' click.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim bshd As App.Sales.Connections.DatabaseConnector
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        bshd = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySqlCon)
        bshd.MySqlLink.ApplySettings(ResourceLoader1)
        bshd.TryOpen()
        Me.BsDataGridView1.SetConnection(bshd.GetMySqlConnection())
        DateTimePicker1 = StartPicker
        DateTimePicker2 = EndPicker
        ' Both dates use the same format key, and they are joined by resource fragments into a
        ' range condition.
        Me.BsDataGridView1.WhereClause = (Resources2.ResourceStrings.zuo(34558) & Format(DateTimePicker1.Value, Resources2.ResourceStrings.zuo(6256)) & Resources2.ResourceStrings.zuo(6990) & Format(DateTimePicker2.Value, Resources2.ResourceStrings.zuo(6256)) & Resources2.ResourceStrings.zuo(9962)) + IIf(获取SQL语句() = "", "", Resources2.ResourceStrings.zuo(11490) & 获取SQL语句())
        Me.BsDataGridView1.RefreshGrid()
    End Sub

    ''' <summary>
    ''' The success dialog appears only when ExportTable returns True.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim stb As App.Dialogs.DraggableForm
        Dim bOK As Boolean
        bOK = App.Export.DataExporter.ExportTable(Me.BsDataGridView1.DataGridView1, Resources2.ResourceStrings.zuo(1720))
        If bOK Then
            stb = New App.Dialogs.DraggableForm(Resources2.ResourceStrings.zuo(11524), Resources2.ResourceStrings.zuo(3560))
            stb.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Takes the first column of the first selected row and skips empty codes.
    ''' </summary>
    Private Sub ListView1_MouseClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseClick
        Dim 单号 As String
        Dim bshd As App.Sales.Connections.DatabaseConnector
        If ListView1.SelectedItems.Count <> 0 Then
            单号 = ""
            单号 = ListView1.SelectedItems(0).SubItems(0).Text
            If 单号 <> "" Then
                bshd = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySqlCon)
                bshd.MySqlLink.ApplySettings(ResourceLoader1)
                bshd.TryOpen()
                Me.BsDataGridView1.SetConnection(bshd.GetMySqlConnection())
                DateTimePicker1 = StartPicker
                DateTimePicker2 = EndPicker
                ' Backslashes are doubled and single quotes doubled before the code is embedded,
                ' so a'b\c becomes a''b\\c. The code condition is then combined with the same date
                ' range used by the first button.
                Me.BsDataGridView1.WhereClause = (Resources2.ResourceStrings.zuo(65004) & 单号.Replace("\", "\\").Replace("'", "''") & Resources2.ResourceStrings.zuo(34602) & Resources2.ResourceStrings.zuo(7008) & Format(DateTimePicker1.Value, Resources2.ResourceStrings.zuo(6256)) & Resources2.ResourceStrings.zuo(6990) & Format(DateTimePicker2.Value, Resources2.ResourceStrings.zuo(6256)) & Resources2.ResourceStrings.zuo(9962)) + IIf(获取SQL语句() = "", "", Resources2.ResourceStrings.zuo(11490) & 获取SQL语句())
                Me.BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Whitespace-only input does nothing. The trimmed, escaped text is the only filter here, with
    ''' no date range.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Dim bshd As App.Sales.Connections.DatabaseConnector
        If ToolStripTextBox1.Text.Trim <> "" Then
            bshd = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySqlCon)
            bshd.MySqlLink.ApplySettings(ResourceLoader1)
            bshd.TryOpen()
            Me.BsDataGridView1.SetConnection(bshd.GetMySqlConnection())
            DateTimePicker1 = StartPicker
            DateTimePicker2 = EndPicker
            Me.BsDataGridView1.WhereClause = (Resources2.ResourceStrings.zuo(11668) & ToolStripTextBox1.Text.Trim.Replace("\", "\\").Replace("'", "''") & Resources2.ResourceStrings.zuo(9962)) + IIf(获取SQL语句() = "", "", Resources2.ResourceStrings.zuo(11490) & 获取SQL语句())
            Me.BsDataGridView1.RefreshGrid()
        End If
    End Sub

    ''' <summary>
    ''' Copies column 0 of the current grid row when it is not blank. The empty Catch discards any
    ''' error, such as when there is no current cell.
    ''' </summary>
    Private Sub 复制单号ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim 列号 As Integer
        Dim _hh As String
        Try
            列号 = 0
            If 列号 >= 0 Then
                _hh = ""
                _hh = Me.BsDataGridView1.DataGridView1.Rows(Me.BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(列号).Value
                If _hh.Trim <> "" Then
                    System.Windows.Forms.Clipboard.SetText(_hh)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record named in column 0 of the current row after confirmation. The repository
    ''' result chooses between the success and not-found messages.
    ''' </summary>
    Private Sub 删除记录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除记录ToolStripMenuItem.Click
        Dim Table As String
        Dim 确认 As App.Dialogs2.ConfirmationDialog
        Dim bshd As App.Sales.Connections.DatabaseConnector = Nothing
        Dim stb As App.Dialogs.DraggableForm
        Dim bOK As Boolean
        Try
            Dim Row As Long = -1
            Row = Me.BsDataGridView1.DataGridView1.CurrentCell.RowIndex
            Table = Me.BsDataGridView1.DataGridView1.Rows(Row).Cells(0).Value
            bOK = Table <> ""
            If bOK Then
                确认 = New App.Dialogs2.ConfirmationDialog("确定要删除 " & Trim(Table), "删除确定")
                bOK = 确认.ShowDialog() = DialogResult.OK
                If bOK Then
                    bshd = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySqlCon)
                    bshd.MySqlLink.ApplySettings(ResourceLoader1)
                    bshd.TryOpen()
                    bOK = DataAccess7.WaybillRepository.HasAnyAffectedRows(Trim(Table), bshd.GetMySqlConnection())
                    If bOK Then
                        ' Only the grid row is removed; the grid is not re-queried. Any exception
                        ' above shows its message in a dialog.
                        Me.BsDataGridView1.DataGridView1.Rows.RemoveAt(Row)
                        stb = New App.Dialogs.DraggableForm("删除成功！", Resources2.ResourceStrings.zuo(3560))
                        stb.ShowDialog()
                    Else
                        stb = New App.Dialogs.DraggableForm("表或者记录不存在，请检查！", Resources2.ResourceStrings.zuo(3560))
                        stb.ShowDialog()
                    End If
                End If
            End If
        Catch ex As Exception
            stb = New App.Dialogs.DraggableForm(ex.Message, Resources2.ResourceStrings.zuo(3560))
            stb.ShowDialog()
        Finally
            ' bshd starts as Nothing, so a connection is closed only if one was created before the
            ' exit or the exception.
            If bshd IsNot Nothing Then bshd.TryClose()
        End Try

    End Sub
End Class
End Namespace
