Imports MySql.Data.MySqlClient

' The record and statistics tabs: each is created as the main window creates it (New, Show), its
' Query button is clicked, and the side list and grid fill from MariaDB (database apptest). Every
' text the program reads by id comes from the test's own table below: one table qtabs of codes,
' dates, amounts and outlets stands for all the tabs' tables.
Public Class QueryTabsTests
    Private Const Key As String = "test-key"
    Private Const CodeList As String = "select distinct code from qtabs where d between '"
    Private Const Summary As String = "select count(*), ifnull(sum(amount), 0) from qtabs where code = '"
    Private Const Range As String = "' and d between '"

    Friend Shared Function Texts() As Dictionary(Of Integer, String)
        Dim t As New Dictionary(Of Integer, String) From {
            {11180, "Format"}, {11196, "CustomFormat"}, {11224, "yyyy-MM-dd HH:mm:ss"}, {4296, "Width"},
            {10700, "Value"}, {10714, "yyyy-MM-dd"}, {10738, " 00:00:00"}, {10760, " 23:59:59"},
            {6256, "yyyy-MM-dd HH:mm:ss"}, {6990, "' and '"}, {7008, "'"}, {9962, "'"}, {8612, "' and outlet = '"},
            {11490, " and "}, {11394, "outlet = '"}, {5306, "id"}, {35130, ""},
            {13440, " "}, {26016, " "}, {26024, " asc"}, {26038, " desc"}, {26054, "*"}, {26060, "({0}) as t"},
            {26096, "select count(*) from {0} {1}"}, {26188, "select {0} from {1} {2} order by {3} limit {4}"},
            {25970, "page "}, {25988, "/"}, {26000, "rows "},
            {48676, "select count(*) from qtabs where code = '"}, {64902, "select count(*) from qtabs where code = '"},
            {42358, "select count(*), ifnull(sum(amount), 0) from qtabs"}, {65036, "' and code = '"},
            {26520, "select "}, {26538, " from "}, {1604, "qtabs"}, {30592, Key}}
        For Each id As Integer In {33664, 34652, 35324, 34108}
            t(id) = "select id, code, d, amount, outlet from qtabs"
        Next
        For Each id As Integer In {33844, 34874, 35564, 34354}
            t(id) = "id, code, amount"
        Next
        For Each id As Integer In {33982, 11446, 35762, 34558, 35264, 35054}
            t(id) = " where d between '"
        Next
        For Each id As Integer In {48566, 42122, 28870, 64792, 64068, 64552, 64312}
            t(id) = CodeList
        Next
        For Each id As Integer In {42230, 28978, 64178, 64662, 64422}
            t(id) = Summary
        Next
        For Each id As Integer In {9918, 29110, 48778, 44850}
            t(id) = Range
        Next
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        UseTable(t)
        For i As Integer = 0 To 4
            t(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        Return t
    End Function

    ' Today: A twice and B at outlet W1, C at W2; A again two days ago (out of the range).
    Private Shared Sub Prepare()
        UseTable(Texts())
        AppStorage.LocalStorage.Options.WangDianDaiMa = "W1"
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Using connection As New MySqlConnection("Server=127.0.0.1;Database=apptest;Uid=apptest;Pwd=apptest;SslMode=None;")
            connection.Open()
            For Each sql As String In {"drop table if exists qtabs",
                    "create table qtabs (id int auto_increment primary key, code varchar(10), d datetime, amount decimal(10,2), outlet varchar(10))",
                    "insert into qtabs (code, d, amount, outlet) values ('A', curdate() + interval 9 hour, 1.5, 'W1'), ('A', curdate() + interval 10 hour, 2.5, 'W1'), " &
                    "('B', curdate() + interval 11 hour, 4, 'W1'), ('C', curdate() + interval 12 hour, 8, 'W2'), ('A', curdate() - interval 2 day, 16, 'W1')"}
                Using command As New MySqlCommand(sql, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ' Clicks Query and pumps the message loop until the side list holds the expected lines and the
    ' grid its rows; returns the side list as "code count [total]" lines.
    Private Shared Function Query(ByVal form As Form, ByVal lines As Integer, ByVal rows As Integer) As String()
        Dim list As ListView = Member(Of ListView)(form, "ListView1")
        Dim grid As Reporting.DataGridHostControl = Member(Of Reporting.DataGridHostControl)(form, "BsDataGridView1")
        Member(Of ToolStripButton)(form, "ToolStripButton1").PerformClick()
        Dim until As DateTime = DateTime.Now.AddSeconds(20)
        While (list.Items.Count <> lines OrElse grid.DataGridView1.RowCount <> rows) AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
        Assert.Equal(rows, grid.DataGridView1.RowCount)
        Return list.Items.Cast(Of ListViewItem)().Select(Function(item) String.Join(" ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).OrderBy(Function(s) s).ToArray()
    End Function

    Private Shared Function Member(Of T)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(form), T)
    End Function

    Private Shared Function Run(ByVal form As Form, ByVal lines As Integer, ByVal rows As Integer) As String()
        Using form
            form.Show()
            Return Query(form, lines, rows)
        End Using
    End Function

    ' The tabs that filter by the outlet: today's rows of W1 only.
    <Fact>
    Public Sub OutletTabsListTheOutletsCodesWithCountAndTotal()
        Prepare()
        Assert.Equal({"A 2", "B 1"}, Run(New OrderRecords.OrderRecordForm(), 2, 3))
        Assert.Equal({"A 2 4", "B 1 4"}, Run(New OrderManagement.OrderListForm(), 2, 3))
        Assert.Equal({"A 2 4", "B 1 4"}, Run(New Database.RecordForm(), 2, 3))
    End Sub

    ' The tabs without an outlet filter: today's rows of every outlet.
    <Fact>
    Public Sub TabsWithoutOutletListEveryCodeOfTheRange()
        Prepare()
        Assert.Equal({"A 2 4", "B 1 4", "C 1 8"}, Run(New OrderTracking.OrderQueryForm(), 3, 4))
        Assert.Equal({"A 2 4", "B 1 4", "C 1 8"}, Run(New ParcelRecords.RecordForm(), 3, 4))
        Assert.Equal({"A 2 4", "B 1 4", "C 1 8"}, Run(New WaybillTracking.WaybillQueryForm(), 3, 4))
        Assert.Equal({"A 2 4", "B 1 4", "C 1 8"}, Run(New Reports.ReportForm(), 3, 4))
    End Sub

    ' A delete the database refuses shows the failure message and keeps the row (the dialogs are
    ' answered as ManagementTests answers them).
    <Fact>
    Public Sub OrderRecordDeleteThatTheDatabaseRefusesSaysSoAndKeepsTheRow()
        Prepare()
        Dim t As Dictionary(Of Integer, String) = Texts()
        t(49082) = "delete from no_such_table where id='"
        t(11610) = "delete "
        t(11654) = "delete failed"
        UseTable(t)
        Using form As New OrderRecords.OrderRecordForm()
            form.Show()
            Query(form, 2, 3)
            Dim grid As DataGridView = Member(Of Reporting.DataGridHostControl)(form, "BsDataGridView1").DataGridView1
            grid.CurrentCell = grid.Rows(0).Cells(0)
            Assert.Equal("delete " & CStr(grid.Rows(0).Cells(0).Value) & "|delete failed", ManagementTests.Run(AddressOf Member(Of ToolStripMenuItem)(form, "删除记录ToolStripMenuItem").PerformClick))
            Assert.Equal(3, grid.RowCount)
        End Using
    End Sub

    ' Its grid SQL is blank in the source, so only the side list (its data class's own ids) fills;
    ' its pickers start at the same moment, so the range is set as a user would.
    <Fact>
    Public Sub WaybillFormListsCountsOfTheChosenRange()
        Prepare()
        Using form As New WaybillQuery.WaybillForm()
            form.Show()
            CType(CType(form.ToolStrip1.Items(1), ToolStripControlHost).Control, DateTimePicker).Value = Date.Today
            CType(CType(form.ToolStrip1.Items(3), ToolStripControlHost).Control, DateTimePicker).Value = Date.Today.AddDays(1)
            Assert.Equal({"A 2", "B 1", "C 1"}, Query(form, 3, 0))
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheGridToAReadableXls()
        Dim table As New DataTable()
        table.Columns.Add("code")
        table.Columns.Add("amount", GetType(Decimal))
        table.Rows.Add("A", 1.5D)
        table.Rows.Add("单号", 4D)
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "qtabs-" & Guid.NewGuid().ToString("N") & ".xls")
        Using grid As New DataGridView()
            grid.DataSource = table
            Assert.True(App.Export.DataExporter.ExportTableData(grid, file))
        End Using
        Using stream As New IO.FileStream(file, IO.FileMode.Open)
            Dim sheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0)
            Assert.Equal(2, sheet.LastRowNum)
            Assert.Equal("amount", sheet.GetRow(0).GetCell(1).StringCellValue)
            Assert.Equal("单号", sheet.GetRow(2).GetCell(0).StringCellValue)
            Assert.Equal("1.5", sheet.GetRow(1).GetCell(1).StringCellValue)
        End Using
        IO.File.Delete(file)
    End Sub

    ' 60,000 rows stay in one file; one more splits into name_0.xls (60,000) and name_1.xls (1).
    <Fact>
    Public Sub ExportSplitsAbove60000Rows()
        Dim table As New DataTable()
        table.Columns.Add("n", GetType(Integer))
        For i As Integer = 1 To 60001
            table.Rows.Add(i)
        Next
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "qtabs-" & Guid.NewGuid().ToString("N") & ".xls")
        Assert.True(App.Export.DataExporter.WriteTableToWorkbook(table, file))
        Assert.False(IO.File.Exists(file))
        For Each part In {New With {.Name = file & "_0.xls", .Last = 60000}, New With {.Name = file & "_1.xls", .Last = 60001}}
            Using stream As New IO.FileStream(part.Name, IO.FileMode.Open)
                Dim sheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0)
                Assert.Equal(CStr(part.Last), sheet.GetRow(sheet.LastRowNum).GetCell(0).StringCellValue)
            End Using
            IO.File.Delete(part.Name)
        Next
        table.Rows.RemoveAt(60000)
        Assert.True(App.Export.DataExporter.WriteTableToWorkbook(table, file))
        Assert.True(IO.File.Exists(file))
        IO.File.Delete(file)
    End Sub
End Class
