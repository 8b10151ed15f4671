' Shows records for the WangDianDaiMa option, filtered either by two toolbar date pickers or by a
' typed search. The first toolbar button refreshes the grid and also starts BackgroundWorker1,
' which collects row keys into ResultCS and sets isok. When the worker completes, each key becomes
' a ListView row with two summary values, and clicking that row narrows the grid to that key. Each
' handler that touches the database opens its own DatabaseConnector with the rs1 settings applied.
' Context menu items copy or delete the current grid row.
Imports App.Data.MySql
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Export
Imports App.Sales.Connections
Imports AppStorage
Imports DataAccess3
Imports Resources2

Namespace OrderManagement2
    Partial Class OrderListForm
        ''' <summary>
        ''' Filled by CollectRowKeys during DoWork and read in the completion handler, which uses it
        ''' only when isok is True.
        ''' </summary>
        Dim ResultCS() As Object
        Dim isok As Boolean
        '声明全局变量
        Dim begdate As Object = New System.Windows.Forms.DateTimePicker
        Dim enddate As Object = New System.Windows.Forms.DateTimePicker
        ''' <summary>
        ''' Typed references to the same two pickers, assigned again before each query so the
        ''' filters can read their Value.
        ''' </summary>
        Dim Text5Beg, Text5end As DateTimePicker

        ''' <summary>
        ''' Applied to every new MySql connection the form opens.
        ''' </summary>
        Dim rs1 As New Config.ResourceLoader

        ''' <summary>
        ''' Hosts the pickers in ToolStrip1. With items [A,B,C], inserting begdate at 1 gives
        ''' [A,begdate,B,C], and inserting enddate at 3 gives [A,begdate,B,enddate,C], so one item
        ''' ends up between them.
        ''' </summary>
        Public Sub New()
            InitializeComponent()
            CallByName(begdate, ResourceStrings.zuo(11180), CallType.Let, DateTimePickerFormat.Custom)
            CallByName(begdate, ResourceStrings.zuo(11196), CallType.Let, ResourceStrings.zuo(11224))
            CallByName(begdate, ResourceStrings.zuo(4296), CallType.Let, 155)
            ToolStrip1.Items.Insert(1, New ToolStripControlHost(begdate))
            CallByName(enddate, ResourceStrings.zuo(11180), CallType.Let, DateTimePickerFormat.Custom)
            CallByName(enddate, ResourceStrings.zuo(11196), CallType.Let, ResourceStrings.zuo(11224))
            CallByName(enddate, ResourceStrings.zuo(4296), CallType.Let, 155)
            ToolStrip1.Items.Insert(3, New ToolStripControlHost(enddate))
        End Sub

        ''' <summary>
        ''' Clears Slot15Flag on the MainForm default instance whenever this form closes.
        ''' </summary>
        Private Sub OrderListForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            My.Forms.MainForm.Slot15Flag = False
        End Sub

        Private Sub OrderListForm_Load(sender As Object, e As EventArgs) Handles Me.Load
            Dim dt As Date
            ' Round-trips the begdate value through a resource format string to get a Date. Both
            ' pickers then receive that date with a different resource suffix appended.
            dt = CDate(Format(CallByName(begdate, ResourceStrings.zuo(10700), CallType.Get), ResourceStrings.zuo(10714)))
            CallByName(begdate, ResourceStrings.zuo(10700), CallType.Let, CStr(dt) & ResourceStrings.zuo(10738))
            CallByName(enddate, ResourceStrings.zuo(10700), CallType.Let, CStr(dt) & ResourceStrings.zuo(10760))
            ' Set here so the pickers are available before the first search runs.
            Text5Beg = begdate
            Text5end = enddate
            ' Column autosizing is turned off before the grid is configured with its select,
            ' display and key settings.
            BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            BsDataGridView1.SelectClause = ResourceStrings.zuo(35324)
            BsDataGridView1.DisplayColumns = ResourceStrings.zuo(35564)
            BsDataGridView1.PrimaryKey = ResourceStrings.zuo(5306)
        End Sub

        ''' <summary>
        ''' Builds the extra filter fragment from the WangDianDaiMa option placed between resource
        ''' strings. Callers append it only when the result is non-empty.
        ''' </summary>
        Private Function GetIDDaiMa() As String
            Dim s As String
            s = ""
            s = s + IIf(s = "", ResourceStrings.zuo(11394) & LocalStorage.Options.WangDianDaiMa & ResourceStrings.zuo(9962), ResourceStrings.zuo(11416) & LocalStorage.Options.WangDianDaiMa & ResourceStrings.zuo(9962))
            GetIDDaiMa = s
        End Function

        ''' <summary>
        ''' Runs on a worker thread. It opens its own connection and fills ResultCS for the picker
        ''' range and the WangDianDaiMa option, recording success in isok.
        ''' </summary>
        Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
            Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(conn.MySqlLink, MySqlDatabase).ApplySettings(rs1)
            conn.TryOpen()
            isok = ReceiptDataAccess.CollectRowKeys(ResultCS, Text5Beg, Text5end, LocalStorage.Options.WangDianDaiMa, CType(conn.MySqlLink, MySqlDatabase).Connection)
            conn.TryClose()
        End Sub

        ''' <summary>
        ''' Runs after DoWork. The list is cleared first, so a failed collection leaves it empty.
        ''' </summary>
        Private Sub backgroundworker1_completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
            Dim i As Long
            ListView1.Items.Clear()
            If isok Then
                Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                CType(conn.MySqlLink, MySqlDatabase).ApplySettings(rs1)
                conn.TryOpen()
                ' For example, three keys in ResultCS give three ListView rows. Each row holds the
                ' key plus the fyw and fza values of its LoadReceiptSummary result, all read over
                ' one shared connection.
                For i = 0 To UBound(ResultCS, 1)
                    '显示数据
                    Dim list1 As ListViewItem
                    list1 = New ListViewItem(DirectCast(ResultCS(i), String))
                    Dim report As New ap.QueryResult
                    report = ReceiptDataAccess.LoadReceiptSummary(ResultCS(i), Text5Beg, Text5end, LocalStorage.Options.WangDianDaiMa, CType(conn.MySqlLink, MySqlDatabase).Connection)
                    list1.SubItems.Add(CStr(report.fyw))
                    list1.SubItems.Add(CStr(report.fza))
                    ListView1.Items.Add(list1)
                Next
                conn.TryClose()
            End If
        End Sub

        ''' <summary>
        ''' The worker starts only if it is idle, but the grid refresh below runs on every click.
        ''' </summary>
        Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            If Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync()
            End If
            Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(conn.MySqlLink, MySqlDatabase).ApplySettings(rs1)
            conn.TryOpen()
            BsDataGridView1.SetConnection(conn.GetMySqlConnection())
            Text5Beg = begdate
            Text5end = enddate
            ' Combines a resource prefix with both dates in one format and a closing resource
            ' string. The GetIDDaiMa fragment is added after a resource connector when it is
            ' non-empty.
            BsDataGridView1.WhereClause = (ResourceStrings.zuo(35762) & Format(Text5Beg.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(Text5end.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)) + IIf(GetIDDaiMa() = "", "", ResourceStrings.zuo(11490) & GetIDDaiMa())
            BsDataGridView1.RefreshGrid()
        End Sub

        Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
            ' The confirmation message appears only when ExportTable returns True.
            If DataExporter.ExportTable(BsDataGridView1.DataGridView1, ResourceStrings.zuo(1662)) Then
                Dim msg As New DraggableForm(ResourceStrings.zuo(11524), ResourceStrings.zuo(3560))
                msg.ShowDialog()
            End If
        End Sub

        ''' <summary>
        ''' Uses the first column of the first selected item, which holds a key from ResultCS.
        ''' </summary>
        Private Sub ListView1_MouseClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseClick
            Dim s As String
            If ListView1.SelectedItems.Count <> 0 Then
                s = ""
                s = ListView1.SelectedItems(0).SubItems(0).Text
                If s <> "" Then
                    Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                    CType(conn.MySqlLink, MySqlDatabase).ApplySettings(rs1)
                    conn.TryOpen()
                    BsDataGridView1.SetConnection(conn.GetMySqlConnection())
                    Text5Beg = begdate
                    Text5end = enddate
                    ' Backslashes and single quotes in the key are doubled before it goes into the
                    ' literal. The date range and the GetIDDaiMa fragment are then appended, as in
                    ' the date search.
                    BsDataGridView1.WhereClause = (ResourceStrings.zuo(11538) & s.Replace("\", "\\").Replace("'", "''") & ResourceStrings.zuo(35806) & ResourceStrings.zuo(7008) & Format(Text5Beg.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(Text5end.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)) + IIf(GetIDDaiMa() = "", "", ResourceStrings.zuo(11490) & GetIDDaiMa())
                    BsDataGridView1.RefreshGrid()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies column 0 of the current grid row. Blank text is not copied, and any exception,
        ''' for example when there is no current cell, is swallowed.
        ''' </summary>
        Private Sub 复制单号ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 复制单号ToolStripMenuItem.Click
            Dim txt As String = ""
            Dim col As Integer
            Try
                col = 0
                If col >= 0 Then
                    txt = ""
                    txt = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(col).Value)
                    If txt.Trim() <> "" Then
                        Clipboard.SetText(txt)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
            ' Blank or whitespace input does nothing. Otherwise the trimmed text is escaped like
            ' the ListView key.
            If ToolStripTextBox1.Text.Trim() <> "" Then
                Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                CType(conn.MySqlLink, MySqlDatabase).ApplySettings(rs1)
                conn.TryOpen()
                BsDataGridView1.SetConnection(conn.GetMySqlConnection())
                Text5Beg = begdate
                Text5end = enddate
                BsDataGridView1.WhereClause = (ResourceStrings.zuo(11668) & ToolStripTextBox1.Text.Trim().Replace("\", "\\").Replace("'", "''") & ResourceStrings.zuo(9962)) + IIf(GetIDDaiMa() = "", "", ResourceStrings.zuo(11490) & GetIDDaiMa())
                BsDataGridView1.RefreshGrid()
            End If
        End Sub

        ''' <summary>
        ''' Asks for confirmation before deleting. When ExecuteLookup returns True, the row is
        ''' removed only from the grid, without requerying.
        ''' </summary>
        Private Sub 删除记录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除记录ToolStripMenuItem.Click
            Try
                Dim rowIndex As Long = -1
                Dim orderNo As String
                rowIndex = BsDataGridView1.DataGridView1.CurrentCell.RowIndex
                orderNo = CStr(BsDataGridView1.DataGridView1.Rows(CInt(rowIndex)).Cells(0).Value)
                If orderNo <> "" Then
                    Dim confirm As New ConfirmationDialog(ResourceStrings.zuo(11610) & Trim(orderNo), ResourceStrings.zuo(11628))
                    If confirm.ShowDialog() = DialogResult.OK Then
                        Dim conn As New DatabaseConnector(cw.ln.LoadMode.MySql)
                        CType(conn.MySqlLink, MySqlDatabase).ApplySettings(rs1)
                        conn.TryOpen()
                        Try
                        If ReceiptDataAccess.ExecuteLookup(Trim(orderNo), LocalStorage.Options.WangDianDaiMa, conn.GetMySqlConnection()) Then
                            BsDataGridView1.DataGridView1.Rows.RemoveAt(CInt(rowIndex))
                            Dim msg As New DraggableForm(ResourceStrings.zuo(11640), ResourceStrings.zuo(3560))
                            msg.ShowDialog()
                        Else
                            ' A False result and an exception both show the same message. The
                            ' connection is closed in either case.
                            Dim msg As New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                            msg.ShowDialog()
                        End If
                        Catch ex As Exception
                            Dim msg As New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                            msg.ShowDialog()
                        Finally
                            conn.TryClose()
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

    End Class
End Namespace
