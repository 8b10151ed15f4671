Imports MySql.Data.MySqlClient

Public Class QueryGridTests
    ''' <summary>
    ''' Every database test opens this connection, and Prepare fills its table from seq_1_to_25, so
    ''' that table must already exist in the test database.
    ''' </summary>
    Private Const ConnectionText As String = "Server=127.0.0.1;Database=apptest;Uid=apptest;Pwd=apptest;SslMode=None;"

    <Fact>
    Public Sub CreatingTheControlFindsItsControls()
        Using grid As New Reporting.DataGridHostControl()
            Assert.Same(grid.DataGridView1, grid.Controls.Find("DataGrid", True).Single())
            Assert.Same(grid.Panel4, grid.Controls.Find("HeaderPanel", True).Single())
            Assert.Same(grid.Label1, grid.Panel4.Controls.Find("TitleLabel", False).Single())
            Assert.Same(grid.Label7, grid.Panel2.Controls.Find("StatusLabel", False).Single())
            ' Exactly six buttons are expected in the footer; the paging test clicks two of them
            ' by name.
            Assert.Equal(6, grid.Controls.Find("FooterPanel", True).Single().Controls.OfType(Of Button)().Count())
            Assert.False(grid.Controls.Find("ProgressPanel", True).Single().Visible)
        End Using
    End Sub

    ' The SQL texts are the test's own, not the program's: key-set paging over one table,
    ' PageMode 0 newest first, Same_Table oldest first.
    <Fact>
    Public Sub LoadsPageByPageAndSortsByPageMode()
        ' The program formats these SQL templates with its own clause values; the page, slash and
        ' rows pieces make the labels checked below, e.g. "page " & 1 & "/" & 3 gives "page 1/3".
        UseTable(New Dictionary(Of Integer, String) From {
            {13440, " "}, {26016, " "}, {26024, " ASC"}, {26038, " DESC"}, {26054, "*"},
            {26060, "({0}) AS t"}, {26096, "SELECT COUNT(*) FROM {0} {1}"},
            {26188, "SELECT {0} FROM {1} {2} ORDER BY {3} LIMIT {4}"},
            {26286, "SELECT {0} FROM {1} {2} ORDER BY {3} LIMIT {4}"}, {26382, "WHERE 1 = 0"},
            {26404, "SELECT {0} FROM {1} WHERE {2} IN ({3}) ORDER BY {4}"}, {26512, ","}, {7008, ""},
            {25970, "page "}, {25988, "/"}, {26000, "rows "}})
        Using form As New Form(), grid As New Reporting.DataGridHostControl(), conn As MySqlConnection = Prepare(form, grid)
            Dim footer As Control = grid.Controls.Find("FooterPanel", True).Single()
            ' The first shown row's id tells which page and which order is on screen.
            Dim firstId = Function() CInt(grid.DataGridView1.Rows(0).Cells("id").Value)
            grid.SelectClause = "SELECT id, name FROM querygrid_rows"
            grid.PrimaryKey = "id"
            ' Ten rows a page over 25 rows gives three pages of 10, 10 and 5 rows.
            grid.PageCount = 10
            Load(grid, AddressOf grid.RefreshGrid)
            Assert.Equal(10, grid.DataGridView1.RowCount)
            ' Newest first by default, so page 1 holds ids 25 down to 16.
            Assert.Equal(25, firstId())
            Assert.Equal("page 1/3", footer.Controls("SearchLabel").Text)
            Assert.Equal("rows 25", grid.Label7.Text)
            ' LoadButton is expected to move one page on: page 2 starts at 25 - 10 = 15.
            Load(grid, AddressOf DirectCast(footer.Controls("LoadButton"), Button).PerformClick)
            Assert.Equal(15, firstId())
            ' CancelButton is expected to reach the last page, which holds the remaining 25 - 20 =
            ' 5 rows and reads "page 3/3".
            Load(grid, AddressOf DirectCast(footer.Controls("CancelButton"), Button).PerformClick)
            Assert.Equal(5, grid.DataGridView1.RowCount)
            Assert.Equal("page 3/3", footer.Controls("SearchLabel").Text)
            ' Same_Table sorts oldest first, so the refreshed first page starts at id 1.
            grid.SortOrder = Reporting.PageMode.Same_Table
            Load(grid, AddressOf grid.RefreshGrid)
            Assert.Equal(1, firstId())
            ' Timer1 may still be running after PageChanged; waiting up to three seconds for it to
            ' stop comes before checking that the progress panel is hidden.
            Dim until As DateTime = DateTime.Now.AddSeconds(3)
            While grid.Timer1.Enabled AndAlso DateTime.Now < until
                Application.DoEvents()
            End While
            Assert.False(grid.Controls.Find("ProgressPanel", True).Single().Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LoadsAllRowsOfTheTableWhenPagingIsOff()
        UseTable(New Dictionary(Of Integer, String) From {{13440, " "}, {26520, "SELECT "}, {26538, " FROM "}})
        Using form As New Form(), grid As New Reporting.DataGridHostControl(), conn As MySqlConnection = Prepare(form, grid)
            ' With paging off the grid is expected to select the whole of TableName, so only the
            ' SELECT and FROM texts are supplied and all 25 rows arrive.
            grid.PagingEnabled = False
            grid.TableName = "querygrid_rows"
            Load(grid, AddressOf grid.RefreshGrid)
            Assert.Equal(25, grid.DataGridView1.RowCount)
            Assert.Equal("共25", grid.Label7.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Recreates querygrid_rows with ids 1 to 25 and names n1 to n25, docks the grid in a shown
    ''' form and hands it the open connection; the caller's Using block disposes the connection.
    ''' </summary>
    Private Shared Function Prepare(ByVal form As Form, ByVal grid As Reporting.DataGridHostControl) As MySqlConnection
        Dim conn As New MySqlConnection(ConnectionText)
        conn.Open()
        Call New MySqlCommand("DROP TABLE IF EXISTS querygrid_rows", conn).ExecuteNonQuery()
        Call New MySqlCommand("CREATE TABLE querygrid_rows (id INT PRIMARY KEY, name VARCHAR(20))", conn).ExecuteNonQuery()
        Call New MySqlCommand("INSERT INTO querygrid_rows SELECT seq, CONCAT('n', seq) FROM seq_1_to_25", conn).ExecuteNonQuery()
        ' A Windows Forms context lets work that the grid posts through the current context run on
        ' this thread while Load pumps messages.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        grid.Dock = DockStyle.Fill
        form.Controls.Add(grid)
        form.Show()
        grid.DisplayColumns = "id, name"
        grid.WhereClause = "WHERE id > 0"
        grid.SetConnection(conn)
        Return conn
    End Function

    ' Starts a load and pumps the message loop until the grid reports it done (PageChanged).
    Private Shared Sub Load(ByVal grid As Reporting.DataGridHostControl, ByVal start As Action)
        Dim done As Boolean = False
        ' The handler only sets the local flag, so the loop below ends on the first PageChanged
        ' after start runs.
        Dim handler As Reporting.DataGridHostControl.ActionCallback = Sub() done = True
        AddHandler grid.PageChanged, handler
        start()
        ' The 20-second limit makes a load that never raises PageChanged fall through to the
        ' asserts instead of hanging the test.
        Dim until As DateTime = DateTime.Now.AddSeconds(20)
        While Not done AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
        ' Removing the handler keeps each call's flag tied to its own load only.
        RemoveHandler grid.PageChanged, handler
    End Sub
End Class
