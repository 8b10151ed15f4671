' Lets the user pick a date range, list per-code summaries in ListView1 and browse matching
' records in BsDataGridView1, filtered by date range, by a clicked code or by a typed search term.
' The constructor hosts the two date pickers in ToolStrip1 and wires 取明细 as BackgroundWorker1's
' DoWork. ToolStripButton1 starts that worker, which fills objdrs and detailsReady, and 取明细完成时回调
' then turns them into list rows. Every grid WhereClause ends with the WangDianDaiMa condition
' from danhao, and each query opens its own DatabaseConnector configured from objSettings.
Imports App.Courier
Imports App.Data.MySql
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Export
Imports App.Sales.Connections
Imports AppStorage
Imports DataAccess2
Imports Resources2
Namespace OrderManagement
Partial Class OrderListForm
    ''' <summary>
    ''' Codes read by ReadCodeList on the worker thread; the completion handler walks it from 0 to
    ''' UBound to build one list row per code.
    ''' </summary>
    Private objdrs() As Object
    ''' <summary>
    ''' Outcome of ReadCodeList; when False the completion handler leaves ListView1 empty.
    ''' </summary>
    Private detailsReady As Boolean
    ''' <summary>
    ''' Held as Object, so Value, Format and CustomFormat are late-bound; the string assigned to
    ''' Value in the Load handler is converted to Date at run time.
    ''' </summary>
    Dim dtp1 As Object = New DateTimePicker()
    Dim dtp2 As Object = New DateTimePicker()
    ''' <summary>
    ''' Typed views of dtp1 and dtp2, reassigned before each query so the data access calls receive
    ''' DateTimePicker instances.
    ''' </summary>
    Dim dtp11 As DateTimePicker
    Dim dtp22 As DateTimePicker
    ''' <summary>
    ''' Settings applied to every DatabaseConnector this form creates.
    ''' </summary>
    Private objSettings As Config.ResourceLoader = New Config.ResourceLoader()

    Private Sub OrderListForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on each close of this form and sets NinthDone to False on the MainForm held in
        ' BSForm.
        CType(d.AppContext.Current.BSForm, MainForm).NinthDone = False
    End Sub

    Private Sub OrderListForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim 日期 As Date

        日期 = CDate(Format(Me.dtp1.Value, ResourceStrings.zuo(10714)))
        Me.dtp1.Value = CStr(日期) & ResourceStrings.zuo(10738)
        Me.dtp2.Value = CStr(日期) & ResourceStrings.zuo(10760)
        Me.dtp11 = CType(Me.dtp1, DateTimePicker)
        Me.dtp22 = CType(Me.dtp2, DateTimePicker)
        ' Sets the columns, displayed columns and key the grid queries with; no WhereClause is set
        ' until a button or list click.
        Me.BsDataGridView1.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.BsDataGridView1.SelectClause = ResourceStrings.zuo(34652)
        Me.BsDataGridView1.DisplayColumns = ResourceStrings.zuo(34874)
        Me.BsDataGridView1.PrimaryKey = ResourceStrings.zuo(5306)
    End Sub

    ''' <summary>
    ''' Builds the WangDianDaiMa condition appended to every grid WhereClause. Because str is still
    ''' empty when IIf is evaluated, the first branch's text is the one returned.
    ''' </summary>
    Private Function danhao() As String
        Dim str, explain As String

        str = ""
        str = str + IIf(str = "", ResourceStrings.zuo(11394) & EscapeSql(LocalStorage.Options.WangDianDaiMa) & ResourceStrings.zuo(9962), ResourceStrings.zuo(11416) & EscapeSql(LocalStorage.Options.WangDianDaiMa) & ResourceStrings.zuo(9962))
        explain = str
        Return explain
    End Function

    ''' <summary>
    ''' Doubles backslashes and single quotes so a value can sit inside a quoted literal; Nothing
    ''' becomes an empty string. Example: O'Neil\A becomes O''Neil\\A.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' DoWork handler wired in New: opens its own connection, reads the codes for the picked range
    ''' and WangDianDaiMa into objdrs, and records the outcome in detailsReady for the completion
    ''' handler.
    ''' </summary>
    Private Sub 取明细(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim con As DatabaseConnector

        con = New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(con.MySqlLink, MySqlDatabase).ApplySettings(Me.objSettings)
        con.TryOpen()
        Me.detailsReady = ShipmentDataAccess.ReadCodeList(Me.objdrs, Me.dtp11, Me.dtp22, LocalStorage.Options.WangDianDaiMa, CType(con.MySqlLink, MySqlDatabase).Connection)
        con.TryClose()
    End Sub

    ''' <summary>
    ''' Runs after 取明细 ends and rebuilds ListView1 from objdrs.
    ''' </summary>
    Private Sub 取明细完成时回调(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim 循环 As Long
        Dim con As DatabaseConnector
        Dim result As ap.QueryResult
        Dim Item As ListViewItem

        ' Clearing before the detailsReady check means a failed read still removes the previous
        ' results.
        Me.ListView1.Items.Clear()
        If Not Me.detailsReady Then Exit Sub

        con = New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(con.MySqlLink, MySqlDatabase).ApplySettings(Me.objSettings)
        con.TryOpen()
        Try
        ' One summary query per code over a single shared connection; each row shows the code,
        ' then fyw and fza from its QueryResult. The Finally closes the connection even when a
        ' query throws midway.
        For 循环 = 0 To UBound(Me.objdrs, 1)
            Item = New ListViewItem(CStr(Me.objdrs(循环)))
            result = New ap.QueryResult()
            result = ShipmentDataAccess.LoadSummaryFromDb(Me.objdrs(循环), Me.dtp11, Me.dtp22, LocalStorage.Options.WangDianDaiMa, CType(con.MySqlLink, MySqlDatabase).Connection)
            Item.SubItems.Add(CStr(result.fyw))
            Item.SubItems.Add(CStr(result.fza))
            Me.ListView1.Items.Add(Item)
        Next
        Finally
            con.TryClose()
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()

        ' The custom format shows the time part as literal zeros whatever time the picker holds.
        Me.dtp1.Format = DateTimePickerFormat.Custom
        Me.dtp1.CustomFormat = "yyyy-MM-dd 00:00:00"
        Me.dtp1.Width = 155
        ' dtp1 goes to index 1; the item that was at 1 shifts to 2, so dtp2 inserted at 3 lands
        ' right after that item.
        Me.ToolStrip1.Items.Insert(1, New ToolStripControlHost(CType(Me.dtp1, Control)))
        Me.dtp2.Format = DateTimePickerFormat.Custom
        Me.dtp2.CustomFormat = "yyyy-MM-dd 00:00:00"
        Me.dtp2.Width = 155
        Me.ToolStrip1.Items.Insert(3, New ToolStripControlHost(CType(Me.dtp2, Control)))
        ' Attached here rather than with Handles, so 取明细 runs only when BackgroundWorker1 is
        ' started.
        AddHandler Me.BackgroundWorker1.DoWork, AddressOf Me.取明细
    End Sub

    Private Sub ListView1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        Dim 单号 As String
        Dim con As DatabaseConnector

        ' Takes the first column of the first selected item; a click with nothing selected or a
        ' blank first column does nothing.
        If Me.ListView1.SelectedItems.Count <> 0 Then
            单号 = ""
            单号 = Me.ListView1.SelectedItems.Item(0).SubItems(0).Text
            If 单号 <> "" Then
                con = New DatabaseConnector(cw.ln.LoadMode.MySql)
                CType(con.MySqlLink, MySqlDatabase).ApplySettings(Me.objSettings)
                con.TryOpen()
                Me.BsDataGridView1.SetConnection(con.GetMySqlConnection())
                Me.dtp11 = CType(Me.dtp1, DateTimePicker)
                Me.dtp22 = CType(Me.dtp2, DateTimePicker)
                ' Joins the escaped code, both picker dates formatted with one pattern, and
                ' danhao's condition, separated by resource-string fragments.
                Me.BsDataGridView1.WhereClause = (ResourceStrings.zuo(11538) & EscapeSql(单号) & ResourceStrings.zuo(11568) & ResourceStrings.zuo(7008) & Format(Me.dtp11.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(Me.dtp22.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)) + IIf(danhao() = "", "", ResourceStrings.zuo(11490) & danhao())
                Me.BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

    Private Sub 复制单号ToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim 单号 As String

        Try
            Dim i As Integer = 0
            ' i is fixed at 0, so this always copies column 0 of the current row; any exception,
            ' such as no current cell, is swallowed and the clipboard is left unchanged.
            If i >= 0 Then
                单号 = ""
                单号 = CStr(Me.BsDataGridView1.DataGridView1.Rows(Me.BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(i).Value)
                ' Blank or whitespace-only values are not copied.
                If 单号.Trim() <> "" Then
                    Clipboard.SetText(单号)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim con As DatabaseConnector

        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        ' Calling RunWorkerAsync while the worker is busy throws InvalidOperationException, so a
        ' repeated click skips the list reload; the grid refresh below still runs on every click.
        If Not Me.BackgroundWorker1.IsBusy Then
            Me.BackgroundWorker1.RunWorkerAsync()
        End If
        con = New DatabaseConnector(cw.ln.LoadMode.MySql)
        CType(con.MySqlLink, MySqlDatabase).ApplySettings(Me.objSettings)
        con.TryOpen()
        Me.BsDataGridView1.SetConnection(con.GetMySqlConnection())
        Me.dtp11 = CType(Me.dtp1, DateTimePicker)
        Me.dtp22 = CType(Me.dtp2, DateTimePicker)
        ' Date-range filter only: both picker dates formatted with the same pattern, then danhao's
        ' condition.
        Me.BsDataGridView1.WhereClause = (ResourceStrings.zuo(11446) & Format(Me.dtp11.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(6990) & Format(Me.dtp22.Value, ResourceStrings.zuo(6256)) & ResourceStrings.zuo(9962)) + IIf(danhao() = "", "", ResourceStrings.zuo(11490) & danhao())
        Me.BsDataGridView1.RefreshGrid()
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Dim con As DatabaseConnector

        ' A blank search box does nothing; the text is trimmed and escaped before it enters the
        ' filter.
        If Me.ToolStripTextBox1.Text.Trim() <> "" Then
            con = New DatabaseConnector(cw.ln.LoadMode.MySql)
            CType(con.MySqlLink, MySqlDatabase).ApplySettings(Me.objSettings)
            con.TryOpen()
            Me.BsDataGridView1.SetConnection(con.GetMySqlConnection())
            Me.dtp11 = CType(Me.dtp1, DateTimePicker)
            Me.dtp22 = CType(Me.dtp2, DateTimePicker)
            Me.BsDataGridView1.WhereClause = (ResourceStrings.zuo(11668) & EscapeSql(Me.ToolStripTextBox1.Text.Trim()) & ResourceStrings.zuo(9962)) + IIf(danhao() = "", "", ResourceStrings.zuo(11490) & danhao())
            Me.BsDataGridView1.RefreshGrid()
        End If
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim 提示 As DraggableForm
        Dim 成功 As Boolean

        成功 = DataExporter.ExportTable(Me.BsDataGridView1.DataGridView1, "配货")
        If 成功 Then
            提示 = New DraggableForm(ResourceStrings.zuo(11524), ResourceStrings.zuo(3560))
            提示.ShowDialog()
        End If
    End Sub

    Private Sub 删除记录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除记录ToolStripMenuItem.Click
        Dim 单号 As String
        Dim 确认框 As ConfirmationDialog
        Dim con As DatabaseConnector
        Dim 成功提示, 失败提示 As DraggableForm

        Try
            ' Any exception in this outer Try, such as no current cell, ends the handler silently
            ' with the grid unchanged.
            Dim Rows As Long = -1
            Rows = Me.BsDataGridView1.DataGridView1.CurrentCell.RowIndex
            单号 = CStr(Me.BsDataGridView1.DataGridView1.Rows(CInt(Rows)).Cells(0).Value)
            If 单号 <> "" Then
                确认框 = New ConfirmationDialog(ResourceStrings.zuo(11610) & Trim(单号), ResourceStrings.zuo(11628))
                If 确认框.ShowDialog() = DialogResult.OK Then
                    con = New DatabaseConnector(cw.ln.LoadMode.MySql)
                    CType(con.MySqlLink, MySqlDatabase).ApplySettings(Me.objSettings)
                    con.TryOpen()
                    Try
                    ' The grid row is removed only when HasCondition returns True. Otherwise a
                    ' failure message is shown and the grid is left as it is. Exceptions from
                    ' here on show it too.
                    If ShipmentDataAccess.HasCondition(Trim(单号), LocalStorage.Options.WangDianDaiMa, con.GetMySqlConnection()) Then
                        ' The index captured before the dialog is the one removed.
                        Me.BsDataGridView1.DataGridView1.Rows.RemoveAt(CInt(Rows))
                        成功提示 = New DraggableForm(ResourceStrings.zuo(11640), ResourceStrings.zuo(3560))
                        成功提示.ShowDialog()
                    Else
                        失败提示 = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                        失败提示.ShowDialog()
                    End If
                    Catch ex As Exception
                        失败提示 = New DraggableForm(ResourceStrings.zuo(11654), ResourceStrings.zuo(3560))
                        失败提示.ShowDialog()
                    Finally
                        ' Closes the connection on every path once it has been opened, whether the
                        ' delete succeeded, failed or threw.
                        con.TryClose()
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
