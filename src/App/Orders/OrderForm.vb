' Lets the user choose a date range and a status filter on the toolstrip, then loads matching rows
' into BsDataGridView1 and a summary into ListView1. The first toolstrip button does two things at
' once: it starts a background worker that collects strings into YSarray, and it refreshes the
' grid with a WhereClause built from both date pickers and GetFilterString. When the worker
' finishes, each non-empty string becomes a ListView row with three statistics. Clicking a list
' row or searching from the text box re-filters the grid, and the context menu copies or deletes
' the value in column 0 of the current row. Every database action opens its own DatabaseConnector,
' configured from the shared iConfig.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient

Namespace App.Orders
Friend Class OrderForm
    ''' <summary>
    ''' Filled on the worker thread and read in RunWorkerCompleted, which appends one empty slot
    ''' before looping over it.
    ''' </summary>
    Dim YSarray() As String
    ''' <summary>
    ''' Holds the Boolean from ReadStringRows; when it is False, the completion handler stops after
    ''' clearing ListView1.
    ''' </summary>
    Dim iLockcolumn As Boolean
    ''' <summary>
    ''' Declared As Object, so .Value and .Format are late-bound; the constructor hosts these
    ''' pickers in ToolStrip1, and the typed dtp fields are re-cast from them before each use.
    ''' </summary>
    Dim i下单时间 As Object = New DateTimePicker
    Dim i交付时间 As Object = New DateTimePicker
    Dim dtp下单时间 As DateTimePicker
    Dim dtp交付时间 As DateTimePicker
    ''' <summary>
    ''' Shared settings applied to every DatabaseConnector this form creates.
    ''' </summary>
    Dim iConfig As Global.Config.ResourceLoader = New Global.Config.ResourceLoader

    Private Sub OrderForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Forms.MainForm.FifthDone = False '标记对象已销毁
    End Sub

    Private Sub OrderForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Truncates the picker's current value to midnight, so 14:35 becomes 00:00:00 of the same
        ' day; both pickers then start on that same single day.
        Dim d本地下单时间 As Date = CDate(Format(i下单时间.Value, "yyyy-MM-dd 00:00:00"))
        i下单时间.Value = d本地下单时间 & ""
        Me.i交付时间.Value = d本地下单时间 & ""
        dtp下单时间 = CType(i下单时间, DateTimePicker)
        dtp交付时间 = CType(i交付时间, DateTimePicker)
        With BsDataGridView1.DataGridView1
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None '不按列宽度自动调整 以加速加载
        End With
        ' Clears the grid's query parts so nothing is loaded until a search sets WhereClause.
        BsDataGridView1.SelectClause = ""
        BsDataGridView1.DisplayColumns = ""
        BsDataGridView1.PrimaryKey = ""
    End Sub

    Public Sub New()
        InitializeComponent()

        '设置下单时间查询 
        With Me.i下单时间
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = "yyyy/M/d"
            .Width = 155
        End With
        ' Inserting at index 1 first means index 3 below already counts this host, so the two
        ' pickers end up with one existing item between them.
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(Me.i下单时间))

        With Me.i交付时间
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = "yyyy/M/d"
            .Width = 155
        End With
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(Me.i交付时间))

        ' DoWork has no Handles clause and is attached here; RunWorkerCompleted is wired by
        ' Handles instead.
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
    End Sub

    ''' <summary>
    ''' Returns "" when 全部 is checked. Otherwise the IIf guards let only the first checked status
    ''' add a fragment. Both arms of the final IIf are identical, so the escaped WangDianDaiMa
    ''' suffix is always appended, even when no status is checked.
    ''' </summary>
    Private Function GetFilterString() As String '按状态搜索
        Dim S As String
        S = ""
        If Me.全部ToolStripMenuItem.Checked Then
            Return ""
        End If
        If Me.已交ToolStripMenuItem.Checked Then
            '已交出
            S = S + IIf(S = "", " and 已交出=''", "")
        End If
        If Me.未交ToolStripMenuItem.Checked Then
            '未交出
            S = S + IIf(S = "", " and 未交出=''", "")
        End If
        S = S + IIf(S = "", "" & EscapeSql(Global.AppStorage.LocalStorage.Options.WangDianDaiMa) & "')", "" & EscapeSql(Global.AppStorage.LocalStorage.Options.WangDianDaiMa) & "')")
        Return S
    End Function

    ''' <summary>
    ''' Nothing becomes ""; any other value goes through MySqlHelper.EscapeString so it can sit
    ''' inside a quoted SQL literal.
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Clicking 全部 while it is checked clears the other two; clicking it while unchecked re-checks
    ''' it, so this item cannot be turned off directly.
    ''' </summary>
    Private Sub 全部ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 全部ToolStripMenuItem.Click
        If Me.全部ToolStripMenuItem.Checked Then
            Me.已交ToolStripMenuItem.Checked = False
            Me.未交ToolStripMenuItem.Checked = False
        Else
            Me.全部ToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Checking 已交 clears the other two; unchecking it falls back to 全部.
    ''' </summary>
    Private Sub 已交ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 已交ToolStripMenuItem.Click
        If Me.已交ToolStripMenuItem.Checked Then
            Me.全部ToolStripMenuItem.Checked = False
            Me.未交ToolStripMenuItem.Checked = False
        Else
            Me.全部ToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as 已交: checking 未交 clears the others, and unchecking it re-checks 全部.
    ''' </summary>
    Private Sub 未交ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 未交ToolStripMenuItem.Click
        If Me.未交ToolStripMenuItem.Checked Then
            Me.全部ToolStripMenuItem.Checked = False
            Me.已交ToolStripMenuItem.Checked = False
        Else
            Me.全部ToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' RunWorkerAsync throws if the worker is already running, so a repeat click while busy
        ' only refreshes the grid.
        If Not BackgroundWorker1.IsBusy Then
            Me.BackgroundWorker1.RunWorkerAsync()
        End If

        Dim mes As New Global.App.Sales.Connections.DatabaseConnector(Global.cw.ln.LoadMode.kfpOrderList)
        mes.MySqlLink.ApplySettings(iConfig)
        mes.TryOpen()
        Me.BsDataGridView1.SetConnection(mes.GetMySqlConnection())
        dtp下单时间 = CType(i下单时间, DateTimePicker)
        dtp交付时间 = CType(i交付时间, DateTimePicker)
        ' Covers whole days from the start of 下单时间 up to, but not including, the day after 交付时间;
        ' with both pickers on day D, the range is >= D and < D+1.
        Me.BsDataGridView1.WhereClause = (" and (下单时间 >= '" & Format(dtp下单时间.Value, "yyyy-MM-dd") & "' and 下单时间 < '" & Format(dtp交付时间.Value.Date.AddDays(1), "yyyy-MM-dd") & "')") + IIf(GetFilterString() = "", "", "" & GetFilterString())
        Me.BsDataGridView1.RefreshGrid()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and touches no controls, only iConfig and the stored options.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim mes As New Global.App.Sales.Connections.DatabaseConnector(Global.cw.ln.LoadMode.kfpOrderList)
        mes.MySqlLink.ApplySettings(iConfig)
        mes.TryOpen()
        ' The completion reads YSarray.Length before the flag, so the array is never left Nothing.
        YSarray = New String() {}
        ' The Boolean result decides in RunWorkerCompleted whether any ListView rows are built.
        iLockcolumn = Global.DataAccess6.QueryHelper.ReadStringRows(YSarray, Global.AppStorage.LocalStorage.Options.WangDianDaiMa, mes.GetMySqlConnection())
        mes.TryClose()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ListView1.Items.Clear()
        Dim iCount As Long = YSarray.Length
        ' Grows the array by one slot: 3 entries become indices 0..3, and index 3 is set to "".
        ' The loop skips empty strings, so this slot never becomes a row.
        ReDim Preserve YSarray(iCount)
        YSarray(iCount) = ""
        If Not iLockcolumn Then
            Exit Sub
        End If

        Dim mes As New Global.App.Sales.Connections.DatabaseConnector(Global.cw.ln.LoadMode.kfpOrderList)
        mes.MySqlLink.ApplySettings(iConfig)
        mes.TryOpen()
        ' Reuses one open connection for every QueryStatistics call and closes it after the loop.
        For i As Long = 0 To UBound(YSarray)
            If YSarray(i) <> "" Then
                '生成信息
                Dim Item信息 As New ListViewItem(YSarray(i))
                Dim iResult As New Global.ap.QueryResult
                ' Passes the same date pickers and status filter as the grid search, so the list
                ' figures match the grid's criteria.
                iResult = Global.Delivery2.DeliveryData2.QueryStatistics(YSarray(i), dtp下单时间, dtp交付时间, CStr(IIf(GetFilterString() = "", "", "" & GetFilterString())), mes.GetMySqlConnection())
                ' The fyw, fza and fzb values are added as subitems in that fixed order.
                Item信息.SubItems.Add(CStr(iResult.fyw))
                Item信息.SubItems.Add(CStr(iResult.fza))
                Item信息.SubItems.Add(CStr(iResult.fzb))
                ListView1.Items.Add(Item信息)
            End If
        Next i
        mes.TryClose()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If Global.App.Export.DataExporter.ExportTable(BsDataGridView1.DataGridView1, "") Then
            Dim oMessage As New Global.App.Dialogs.DraggableForm("", "")
            oMessage.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' SubItems(0) holds the YSarray entry the row was created from; the grid is re-queried for
    ''' that value over the same date range as the toolbar search.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseClick
        If ListView1.SelectedItems.Count <> 0 Then
            Dim str单号 As String = ""
            str单号 = ListView1.SelectedItems(0).SubItems(0).Text
            If str单号 <> "" Then
                Dim mes As New Global.App.Sales.Connections.DatabaseConnector(Global.cw.ln.LoadMode.kfpOrderList)
                mes.MySqlLink.ApplySettings(iConfig)
                mes.TryOpen()
                Me.BsDataGridView1.SetConnection(mes.GetMySqlConnection())
                dtp下单时间 = CType(i下单时间, DateTimePicker)
                dtp交付时间 = CType(i交付时间, DateTimePicker)
                Me.BsDataGridView1.WhereClause = ("" & EscapeSql(str单号) & "" & "" & Format(dtp下单时间.Value, "yyyy-MM-dd") & "' and 下单时间 < '" & Format(dtp交付时间.Value.Date.AddDays(1), "yyyy-MM-dd") & "')") + IIf(GetFilterString() = "", "", "" & GetFilterString())
                Me.BsDataGridView1.RefreshGrid()
            End If
        End If
    End Sub

#Region "右键菜单"

    ''' <summary>
    ''' iColumn is fixed at 0, so the guard always passes. A blank or whitespace value is not
    ''' copied, and any exception (no current cell, or a null or DBNull cell value) is swallowed.
    ''' </summary>
    Private Sub 复制单号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 复制单号ToolStripMenuItem.Click
        Dim str单号 As String
        Dim iColumn As Integer
        Try
            iColumn = 0
            If iColumn >= 0 Then
                str单号 = ""
                str单号 = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(iColumn).Value)
                If str单号.Trim() <> "" Then
                    Clipboard.SetText(str单号)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The row is removed from the grid only when ExecuteSimpleQuery returns True, and the grid is
    ''' not reloaded. In the Catch block, the message box appears only for failures after mes was
    ''' assigned, so errors while reading the cell stay silent.
    ''' </summary>
    Private Sub 删除单号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 删除单号ToolStripMenuItem.Click
        Dim str单号 As String
        Dim iColumn As Integer
        Dim mes As Global.App.Sales.Connections.DatabaseConnector = Nothing
        Try
            iColumn = 0
            If iColumn >= 0 Then
                str单号 = ""
                str单号 = CStr(BsDataGridView1.DataGridView1.Rows(BsDataGridView1.DataGridView1.CurrentCell.RowIndex).Cells(iColumn).Value)
                If str单号.Trim() <> "" Then
                    Dim oConfirm As New Global.App.Dialogs2.ConfirmationDialog("" & str单号, "")
                    If oConfirm.ShowDialog() = DialogResult.OK Then
                        mes = New Global.App.Sales.Connections.DatabaseConnector(Global.cw.ln.LoadMode.kfpOrderList)
                        mes.MySqlLink.ApplySettings(iConfig)
                        mes.TryOpen()
                        If Global.Delivery2.DeliveryData2.ExecuteSimpleQuery(str单号, Global.AppStorage.LocalStorage.Options.WangDianDaiMa, mes.GetMySqlConnection()) Then
                            BsDataGridView1.DataGridView1.Rows.RemoveAt(BsDataGridView1.DataGridView1.CurrentCell.RowIndex)
                            Dim oMessage As New Global.App.Dialogs.DraggableForm("", "")
                            Me.Focus()
                            oMessage.ShowDialog()
                        Else
                            Dim oError As New Global.App.Dialogs.DraggableForm("", "")
                            Me.Focus()
                            oError.ShowDialog()
                        End If
                        mes.TryClose()
                    End If
                End If
            End If
        Catch ex As Exception
            If mes IsNot Nothing Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

#End Region

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If ToolStripTextBox1.Text.Trim() <> "" Then
            Dim mes As New Global.App.Sales.Connections.DatabaseConnector(Global.cw.ln.LoadMode.kfpOrderList)
            mes.MySqlLink.ApplySettings(iConfig)
            mes.TryOpen()
            Me.BsDataGridView1.SetConnection(mes.GetMySqlConnection())
            dtp下单时间 = CType(i下单时间, DateTimePicker)
            dtp交付时间 = CType(i交付时间, DateTimePicker)
            ' Filters by the escaped search text plus the status filter only, without the date
            ' range used by the other searches; blank text does nothing.
            Me.BsDataGridView1.WhereClause = ("" & EscapeSql(ToolStripTextBox1.Text.Trim()) & "')") + IIf(GetFilterString() = "", "", "" & GetFilterString())
            Me.BsDataGridView1.RefreshGrid()
        End If
    End Sub

End Class
End Namespace
