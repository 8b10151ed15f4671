' Provides a WinForms query screen that counts and lists records for a date range picked in the
' toolstrip and shows matching rows in a grid. A background worker fetches a set of keys and a
' flag into shared fields. Its completion handler then counts records per key into ListView1.
' Clicking a key, searching by text or pressing the query button points the grid at a fresh MySQL
' connection and rebuilds its WhereClause from the key or text and the two picker values. Grid
' rows can be exported, copied from or deleted after confirmation.
Imports MySql.Data.MySqlClient
Imports App.Sales.Connections
Imports App.Data.MySql
Imports App.Export
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Courier
Imports Consignment

Namespace WaybillQuery
''' <summary>
''' 此窗体用于查询集装箱
''' </summary>
''' <remarks></remarks>
Partial Friend Class WaybillForm

    '查询参数定义
    Dim tqueryparam() As String
    ''' <summary>
    ''' The result of ReadRecordKeys; the list is rebuilt only when this is True.
    ''' </summary>
    Private GroupMode As Boolean
    ''' <summary>
    ''' Typed as Object, so Format, CustomFormat, Width and Value on these pickers are resolved
    ''' late, at run time.
    ''' </summary>
    Private DateTimePicker1 As Object = New DateTimePicker
    Private DateTimePicker2 As Object = New DateTimePicker
    ''' <summary>
    ''' These hold references to the picker controls, not copies, so reading .Value later gives the
    ''' picker's current date.
    ''' </summary>
    Private DTP1_Value As DateTimePicker
    Private DTP1_Value2 As DateTimePicker
    ''' <summary>
    ''' Every connection this form opens applies these same settings.
    ''' </summary>
    Private connSettings As Config.ResourceLoader = New Config.ResourceLoader

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker1.CustomFormat = "yyyy-MM-dd"
        DateTimePicker1.Width = 155
        ' The first picker goes in at index 1, which shifts the old item 1 to index 2, so the
        ' second insert at index 3 lands after that item.
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(DateTimePicker1))
        DateTimePicker2.Format = DateTimePickerFormat.Custom
        DateTimePicker2.CustomFormat = "yyyy-MM-dd"
        DateTimePicker2.Width = 155
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(DateTimePicker2))

    End Sub

    Private Sub WaybillForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Casts the application context's main form to MainForm; a main form of any other type
        ' makes this cast throw while closing.
        CType(d.AppContext.Instance.BSForm, MainForm).Slot18Flag = False
    End Sub

    Private Sub WaybillForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim startDate As Date
        startDate = CDate(Format(DateTimePicker1.Value, ""))
        ' Both pickers start on the same day, so the first query covers a single-day range until
        ' the user changes one.
        DateTimePicker1.Value = CStr(startDate) & ""
        DateTimePicker2.Value = CStr(startDate) & ""
        DTP1_Value = DateTimePicker1
        DTP1_Value2 = DateTimePicker2
        BsDataGridView1.DataGridView1.AutoSizeColumnsMode = Windows.Forms.DataGridViewAutoSizeColumnsMode.None
        BsDataGridView1.SelectClause = ""
        BsDataGridView1.DisplayColumns = ""
        BsDataGridView1.PrimaryKey = ""
    End Sub

    Private Function Ky_GetparamFilePath() As String
        Dim ParamFile As String = ""
        Return ParamFile
    End Function

    ''' <summary>
    ''' Runs on the worker thread and only stores results in fields; the list is filled in
    ''' RunWorkerCompleted on the UI thread.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim conn As DatabaseConnector
        conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(connSettings)
        conn.TryOpen()
        GroupMode = ConsignmentDataAccess.ReadRecordKeys(tqueryparam, DTP1_Value, DTP1_Value2, CType(conn.MySqlLink, MySqlDatabase).Connection)
        conn.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim i As Long
        Dim conn As DatabaseConnector
        Dim tddd As Long
        Dim lv As ListViewItem
        Dim upper As Long
        Me.ListView1.Items.Clear()
        ' The list is cleared above in every case, so a False result leaves it empty rather than
        ' showing old counts.
        If GroupMode Then
            conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
            conn.MySqlLink.ApplySettings(connSettings)
            conn.TryOpen()
            Try
                ' For three keys, upper is 2 and the loop runs 0 to 2, one count query per key
                ' over one shared connection; if the array is Nothing, UBound throws, and the
                ' Finally still closes the connection.
                upper = UBound(tqueryparam, 1)
                For i = 0 To upper
                    lv = New ListViewItem(CStr(tqueryparam(i)))
                    tddd = ConsignmentDataAccess.GetRecordCount(tqueryparam(i), DTP1_Value, DTP1_Value2, CType(conn.MySqlLink, MySqlDatabase).Connection)
                    lv.SubItems.Add(tddd.ToString)
                    Me.ListView1.Items.Add(lv)
                Next
            Finally
                conn.TryClose()
            End Try
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim conn As DatabaseConnector
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' A click while the worker is still running skips the recount, but the grid below is
        ' refreshed anyway.
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(connSettings)
        conn.TryOpen()
        ' The grid gets its own open connection here, separate from the worker's.
        BsDataGridView1.SetConnection(conn.GetMySqlConnection())
        DTP1_Value = DateTimePicker1
        DTP1_Value2 = DateTimePicker2
        ' IIf evaluates both of its arguments, so Ky_GetparamFilePath runs twice for each clause
        ' built.
        BsDataGridView1.WhereClause = CStr(("" & Format(DTP1_Value.Value, "") & "" & Format(DTP1_Value2.Value, "") & "") + IIf(Ky_GetparamFilePath() = "", "", "" & Ky_GetparamFilePath()))
        BsDataGridView1.RefreshGrid()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Dim msg As DraggableForm
        Dim exported As Boolean
        exported = DataExporter.ExportTable(BsDataGridView1.DataGridView1, "")
        ' The confirmation dialog appears only when ExportTable reports success.
        If exported Then
            msg = New DraggableForm("", "")
            msg.ShowDialog()
        End If
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        Dim key As String
        Dim conn As DatabaseConnector
        If ListView1.SelectedItems.Count <> 0 Then
            key = ""
            ' Takes the first column of the first selected item, which is the key text the
            ' completion handler put there.
            key = ListView1.SelectedItems(0).SubItems(0).Text
            If key <> "" Then
                conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
                conn.MySqlLink.ApplySettings(connSettings)
                conn.TryOpen()
                BsDataGridView1.SetConnection(conn.GetMySqlConnection())
                DTP1_Value = DateTimePicker1
                DTP1_Value2 = DateTimePicker2
                ' The key is passed through MySqlHelper.EscapeString before it is joined into the
                ' SQL text.
                BsDataGridView1.WhereClause = CStr(("" & MySqlHelper.EscapeString(key) & "" & "" & Format(DTP1_Value.Value, "") & "" & Format(DTP1_Value2.Value, "") & "") + IIf(Ky_GetparamFilePath() = "", "", "" & Ky_GetparamFilePath()))
                BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

    Private Sub 复制单号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim text As String
        Dim colIndex As Integer
        Try
            colIndex = 0
            If colIndex >= 0 Then
                text = ""
                ' Column 0 of the current row is copied; any failure, such as no current cell or a
                ' value that can't be read as text, falls to the empty Catch and leaves the
                ' clipboard unchanged.
                text = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(colIndex).Value)
                If text.Trim() <> "" Then
                    Clipboard.SetText(text)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim conn As DatabaseConnector
        ' Blank or whitespace-only search text does nothing; otherwise the trimmed text is escaped
        ' before it goes into the clause.
        If ToolStripTextBox1.Text.Trim() <> "" Then
            conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
            conn.MySqlLink.ApplySettings(connSettings)
            conn.TryOpen()
            BsDataGridView1.SetConnection(conn.GetMySqlConnection())
            DTP1_Value = DateTimePicker1
            DTP1_Value2 = DateTimePicker2
            BsDataGridView1.WhereClause = CStr(("" & MySqlHelper.EscapeString(ToolStripTextBox1.Text.Trim()) & "") + IIf(Ky_GetparamFilePath() = "", "", "" & Ky_GetparamFilePath()))
            BsDataGridView1.RefreshGrid()
        End If
    End Sub

    Private Sub 删除记录ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 删除记录ToolStripMenuItem.Click
        Dim key As String
        Dim confirm As ConfirmationDialog
        Dim conn As DatabaseConnector
        Dim okMsg As DraggableForm, failMsg As DraggableForm
        Dim ok As Boolean
        Try
            Dim rowIndex As Long = -1
            rowIndex = BsDataGridView1.DataGridView1.CurrentCell.RowIndex
            ' The key is read from column 0 of the current row, the same column the copy command
            ' uses.
            key = CStr(BsDataGridView1.DataGridView1.Rows(CInt(rowIndex)).Cells(0).Value)
            ok = key <> ""
            If ok Then
                confirm = New ConfirmationDialog("" & Trim(key), "")
                ok = confirm.ShowDialog() = DialogResult.OK
                If ok Then
                    conn = New DatabaseConnector(cw.ln.LoadMode.MySql)
                    conn.MySqlLink.ApplySettings(connSettings)
                    conn.TryOpen()
                    Try
                        ' The trimmed key is the one deleted, matching the text shown in the
                        ' confirmation.
                        ok = ConsignmentDataAccess.DeleteRecordOn(Trim(key), conn.GetMySqlConnection())
                        If ok Then
                            ' On success only the local grid row is removed; the grid is not
                            ' re-queried.
                            BsDataGridView1.DataGridView1.Rows.RemoveAt(CInt(rowIndex))
                            okMsg = New DraggableForm("", "")
                            okMsg.ShowDialog()
                        Else
                            failMsg = New DraggableForm("", "")
                            failMsg.ShowDialog()
                        End If
                    Catch ex As Exception
                        failMsg = New DraggableForm("", "")
                        failMsg.ShowDialog()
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
