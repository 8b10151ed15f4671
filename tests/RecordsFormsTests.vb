Imports MySql.Data.MySqlClient
Imports App.Dialogs
Imports App.Dialogs2

' Sign-off, problem parcels and cash on delivery, run through the forms against MariaDB (apptest).
' Every text the program reads by id is the test's own value below; the tables are the test's own.
Public Class RecordsFormsTests
    ''' <summary>
    ''' Key is stored under its own id and also encrypts the five connection values in Texts, so the
    ''' two must agree.
    ''' </summary>
    Private Const Key As String = "test-key"
    ''' <summary>
    ''' Found and Other are twelve-digit numbers; Prepare inserts a shipment for each, and twelve
    ''' digits pass the length check configured as 12.
    ''' </summary>
    Private Const Found As String = "123456789012"
    Private Const Other As String = "223456789012"
    ''' <summary>
    ''' Rewritten by every Prepare call; the problem-note test reads it back directly.
    ''' </summary>
    Private Shared ReadOnly Ini As String = IO.Path.Combine(IO.Path.GetTempPath(), "records-test.ini")

    ''' <summary>
    ''' Returns a new dictionary on each call, so ReportTexts and SettlementTexts can add to it
    ''' without changing the base set.
    ''' </summary>
    Private Shared Function Texts() As Dictionary(Of Integer, String)
        ' The INI file is StartupPath & id 3568: climb to the root, then down to the temp file.
        Dim t As New Dictionary(Of Integer, String) From {
            {30592, Key}, {9302, ","}, {9308, "select "}, {9518, "@"}, {9566, ") values ("}, {3112, ")"}, {7008, "'"}, {7014, "t"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"}, {9588, "int"}, {9598, "blob"},
            {6256, "yyyy-MM-dd HH:mm:ss"}, {6990, "' and '"}, {8612, "' and 操作网点代码='"}, {3560, "note"}, {3738, "."}, {3744, "0"},
            {3568, String.Concat(Enumerable.Repeat("/..", 40)) & Ini}, {13074, "main"}, {13190, "lengths"}, {52512, "problem"},
            {42592, " from records_shipment where 单号='"}, {42528, "select 1 from records_shipment where 单号='"},
            {51356, "insert into records_scan ("}, {44962, "select 1 from records_receipt where 单号='"},
            {45026, " from records_receipt where 单号='"}, {45074, "insert into records_receipt ("}}
        ' Values line up with ids by index and match the test's own connection, so the program
        ' reads and writes the same tables the test checks.
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        For i As Integer = 0 To 4
            t(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        Return t
    End Function

    ' Opens the test's own connection, makes the tables and points the program at its INI file.
    Private Shared Function Prepare(ByVal t As Dictionary(Of Integer, String), ByVal lengths As String, ByVal note As String) As MySqlConnection
        ' The id table is in place before LoadFromRegistry runs and before any form is built.
        UseTable(t)
        ' The lengths value decides which scan lengths are accepted: under "12,13" a five-digit
        ' entry is refused, as the first sign-off test shows.
        IO.File.WriteAllLines(Ini, {"[main]", "lengths=" & lengths, "problem=" & note})
        AppStorage.LocalStorage.LoadFromRegistry()
        ' Options is replaced for each test; outlet W1 equals the operating outlet stored in every
        ' inserted shipment.
        AppStorage.LocalStorage.Options = New StoreManagement.UserAccount With {.WangDianDaiMa = "W1", .GongHao = "C1", .XingMing = "op", .Memo = "outlet"}
        Dim conn As New MySqlConnection("server=127.0.0.1;port=3306;database=apptest;uid=apptest;pwd=apptest")
        conn.Open()
        ' Each table is dropped and recreated so every test starts without rows; the column names
        ' are the ones the test's SQL texts use.
        Exec(conn, "drop table if exists records_shipment")
        Exec(conn, "create table records_shipment (序号 int auto_increment primary key, 单号 varchar(30), 排件日期 datetime, 重量 decimal(10,2), 代收金额 decimal(10,2), 到付金额 decimal(10,2), 派费 decimal(10,2), 上一网点代码 varchar(20), 上一网点名称 varchar(20), 操作网点代码 varchar(20), 操作网点名称 varchar(20), 业务员工号 varchar(20), 业务员姓名 varchar(20), 业务员电话 varchar(20), 操作员工号 varchar(20), 操作员姓名 varchar(20), 操作电脑IP varchar(20))")
        Exec(conn, "drop table if exists records_scan")
        Exec(conn, "create table records_scan (XuHao int auto_increment primary key, DanHao varchar(30), CaoZuoRiQi datetime, CaoZuoLeiXing varchar(30), ZhongLiang decimal(10,2), DaiShouJinE decimal(10,2), DaoFuJinE decimal(10,2), QianShouZhuangTai varchar(20), QianShouRen varchar(20), ShangYiWangDianDaiMa varchar(20), ShangYiWangDianMingCheng varchar(20), XiaYiWangDianDaiMa varchar(20), XiaYiWangDianMingCheng varchar(20), CaoZuoWangDianDaiMa varchar(20), CaoZuoWangDianMingCheng varchar(20), YeWuYuanGongHao varchar(20), YeWuYuanXingMing varchar(20), YeWuYuanDianHua varchar(20), CaoZuoYuanGongHao varchar(20), CaoZuoYuanXingMing varchar(20), CaoZuoDianNaoIP varchar(20), WenTiMiaoShu varchar(100))")
        Exec(conn, "drop table if exists records_receipt")
        Exec(conn, "create table records_receipt (序号 int auto_increment primary key, 单号 varchar(30), 签收日期 datetime, 签收状态 varchar(20), 签收人 varchar(20), 重量 decimal(10,2), 代收金额 decimal(10,2), 到付金额 decimal(10,2), 派费 decimal(10,2), 上一网点代码 varchar(20), 上一网点名称 varchar(20), 操作网点代码 varchar(20), 操作网点名称 varchar(20), 业务员工号 varchar(20), 业务员姓名 varchar(20), 业务员电话 varchar(20), 操作员工号 varchar(20), 操作员姓名 varchar(20), 操作电脑IP varchar(20))")
        For Each number As String In {Found, Other}
            ' Both numbers get identical shipment rows, with @n bound by Exec to the number.
            Exec(conn, "insert into records_shipment values (null, @n, '2024-05-06 10:00:00', 1.5, 20, 3, 1, 'S0', 'prev', 'W1', 'outlet', 'Y7', 'Zhang', '555', 'C0', 'clerk', '10.0.0.1')", number)
        Next
        Return conn
    End Function

    Private Shared Sub Exec(ByVal conn As MySqlConnection, ByVal sql As String, ParamArray values() As Object)
        Using command As New MySqlCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue(If(i = 0, "@n", "@v" & i), values(i))
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as a string; the tests join several values with
    ''' concat so one call checks them all, e.g. "25.50|4.00|1".
    ''' </summary>
    Private Shared Function Scalar(ByVal conn As MySqlConnection, ByVal sql As String) As String
        Using command As New MySqlCommand(sql, conn)
            Return CStr(command.ExecuteScalar())
        End Using
    End Function

    ' The dialogs a step opens: messages are read and closed, confirmations answered, and the
    ' payment dialog given the amounts (Nothing cancels it).
    Private Shared Function Run(ByVal act As Action, Optional ByVal confirm As Boolean = True, Optional ByVal amounts() As String = Nothing) As List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it also fires inside any message loop
        ' that act enters, including a dialog's; each tick answers every visible dialog of a known
        ' type.
        Dim seen As New List(Of String)
        Using timer As New Timer() With {.Interval = 30}
            AddHandler timer.Tick, Sub()
                                       ' ToList takes a snapshot because clicking a button can
                                       ' close a form and change OpenForms during the loop.
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If TypeOf f Is DraggableForm AndAlso f.Visible Then
                                               seen.Add(CType(f, DraggableForm).Label1.Text)
                                               CType(f, DraggableForm).CommandLink1.PerformClick()
                                           ElseIf TypeOf f Is ConfirmationDialog AndAlso f.Visible Then
                                               Dim c As ConfirmationDialog = CType(f, ConfirmationDialog)
                                               seen.Add(c.Label1.Text)
                                               ' confirm picks which link answers the confirmation;
                                               ' the sign-off delete test passes False to refuse
                                               ' it.
                                               If confirm Then c.CommandLink1.PerformClick() Else c.CommandLink2.PerformClick()
                                           ElseIf TypeOf f Is ReceiptCollection.PaymentEntryForm AndAlso f.Visible Then
                                               Dim p As ReceiptCollection.PaymentEntryForm = CType(f, ReceiptCollection.PaymentEntryForm)
                                               ' Records the amounts the dialog opened with before
                                               ' they are replaced, e.g. "20.00/3.00".
                                               seen.Add(p.TextBox1.Text & "/" & p.TextBox2.Text)
                                               ' Nothing cancels with Button2; otherwise both
                                               ' amounts are typed in and Button1 accepts them.
                                               If amounts Is Nothing Then
                                                   p.Button2.PerformClick()
                                               Else
                                                   p.TextBox1.Text = amounts(0)
                                                   p.TextBox2.Text = amounts(1)
                                                   p.Button1.PerformClick()
                                               End If
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            ' The timer is disposed once act returns, so a dialog that opens after that is not
            ' answered.
            act()
        End Using
        ' Texts are in the order the dialogs were seen.
        Return seen
    End Function

    ''' <summary>
    ''' Sets the text, then raises KeyPress with Enter (character 13) through the protected
    ''' OnKeyPress, so the form's own key handler runs as if the user had typed it.
    ''' </summary>
    Private Shared Sub Enter(ByVal box As TextBox, ByVal text As String)
        box.Text = text
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Shared Sub RightClick(ByVal grid As DataGridView, ByVal row As Integer)
        ' Column 0 of the given row, 5,5 inside the cell, right button; the delete menu items act
        ' on the row this click reaches.
        Dim args As New DataGridViewCellMouseEventArgs(0, row, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        GetType(DataGridView).GetMethod("OnCellMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {args})
    End Sub

    <Fact>
    Public Sub SignOffChecksTheLengthLooksUpTheShipmentAndKeepsALockedSigner()
        Dim conn As MySqlConnection = Prepare(Texts(), "12,13", "")
        Dim form As New Delivery.Forms.DeliveryReceiptForm()
        form.Show()
        Assert.Equal(18, form.DataGridView1.Columns.Count)
        form.TextBox2.Text = "Wang"
        ' With CheckBox1 checked the signer text survives a refused scan; with it cleared a failed
        ' lookup empties it, as the next step shows.
        form.CheckBox1.Checked = True
        ' Five digits match neither 12 nor 13, so the scan is refused before any lookup.
        Assert.Equal({"单号长度不正确！"}, Run(Sub() Enter(form.TextBox3, "12345")))
        Assert.Equal("Wang", form.TextBox2.Text)
        form.CheckBox1.Checked = False
        ' Twelve digits pass the length check, but no shipment has this number.
        Assert.Equal({"查询不到单号"}, Run(Sub() Enter(form.TextBox3, "999999999999")))
        Assert.Equal("", form.TextBox2.Text)
        ' The found shipment is signed once, with its scan-log entry; a second scan shows it again.
        form.TextBox2.Text = "Li"
        ' The first scan of Found opens no dialog; the second shows a message and, by the counts
        ' below, adds no receipt or scan-log row.
        Assert.Empty(Run(Sub() Enter(form.TextBox3, Found)))
        Assert.Equal({"新单已记录!"}, Run(Sub() Enter(form.TextBox3, Found)))
        Assert.Equal("1", Scalar(conn, "select count(*) from records_receipt where 签收人='Li'"))
        Assert.Equal("1", Scalar(conn, "select count(*) from records_scan where DanHao='" & Found & "'"))
        Assert.Equal(2, form.DataGridView1.Rows.Count)
        form.Dispose()
        conn.Close()
    End Sub

    <Fact>
    Public Sub SignOffGridDeletesOnlyAfterConfirmationAndTheCounterResets()
        Dim conn As MySqlConnection = Prepare(Texts(), "12", "")
        Dim form As New Delivery.Forms.DeliveryReceiptForm()
        form.Show()
        ' Receipts shown as the scan shows them (the scan's own path needs the receipt SQL).
        Dim show As Reflection.MethodInfo = GetType(Delivery.Forms.DeliveryReceiptForm).GetMethod("ChongIn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        show.Invoke(form, {New Dispatch.Waybill2 With {.OrderNumber = Found, .QianShouRen = "Wang"}})
        show.Invoke(form, {New Dispatch.Waybill2 With {.OrderNumber = Other}})
        ' Cell 0 holds the number, cell 3 the signer, and Label2 the count after two calls.
        Assert.Equal(New Object() {Found, "Wang", "2"}, New Object() {form.DataGridView1.Rows(0).Cells(0).Value, form.DataGridView1.Rows(0).Cells(3).Value, form.Label2.Text})
        ' Right-clicking row 1 targets Other for the delete.
        RightClick(form.DataGridView1, 1)
        ' The confirmation is refused, so both rows stay.
        Assert.Equal({"确定删除单号：" & Other}, Run(AddressOf form.删除ToolStripMenuItem.PerformClick, confirm:=False))
        Assert.Equal(2, form.DataGridView1.Rows.Count)
        ' LinkClicked is protected, so it is raised by reflection; the counter is expected back at
        ' 0.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.LinkLabel1, {New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0))})
        Assert.Equal("0", form.Label2.Text)
        form.Dispose()
        conn.Close()
    End Sub

    ''' <summary>
    ''' Adds the 17 records_report column names and, under a second id list, the matching names from
    ''' names; each id array must stay aligned by index with its value array.
    ''' </summary>
    Private Shared Function ReportTexts() As Dictionary(Of Integer, String)
        Dim t As Dictionary(Of Integer, String) = Texts()
        ' 操作网点代码 keeps the same column name as in the shipment table.
        Dim columns() As String = {"id", "no", "reported", "weight", "cod", "topay", "note", "prev_code", "prev_name", "操作网点代码", "op_name", "sm_no", "sm_name", "sm_phone", "opr_no", "opr_name", "opr_ip"}
        Dim columnIds() As Integer = {5306, 5314, 45212, 5334, 5342, 5354, 45224, 5430, 5446, 5462, 5478, 5494, 5508, 26712, 5522, 5536, 5550}
        Dim names() As String = {"SequenceNumber", "OrderNumber", "ShangBaoRiQi", "ZhongLiang", "DaiShouJinE", "ArrivalPayAmount", "WenTiMiaoShu", "ShangYiWangDianDaiMa", "ShangYiWangDianMingCheng", "CaoZuoWangDianDaiMa", "CaoZuoWangDianMingCheng", "YeWuYuanGongHao", "YeWuYuanXingMing", "YeWuYuanDianHua", "CaoZuoYuanGongHao", "CaoZuoYuanXingMing", "CaoZuoDianNaoIP"}
        Dim nameIds() As Integer = {5566, 5580, 45236, 5622, 5646, 5672, 45264, 5852, 5896, 5948, 5990, 6040, 6074, 26926, 6110, 6148, 6188}
        For i As Integer = 0 To 16
            t(columnIds(i)) = columns(i)
            t(nameIds(i)) = names(i)
        Next
        ' Report SQL pieces, the problem types offered in MyComboBox1 (none, lost, damaged), the
        ' ": " and " report" joiners and the messages the tests expect.
        For Each kv In New Dictionary(Of Integer, String) From {
            {46976, "select 1 from records_report where no='"}, {47092, "insert into records_report ("},
            {47176, "delete from records_report where no='"}, {47236, "' and reported='"},
            {52420, "none"}, {52434, "lost"}, {52444, "damaged"}, {52562, " report"}, {19090, ": "}, {40386, "report"},
            {29934, "bad length"}, {51890, "already reported"}, {52542, "no shipment"}, {52570, "not saved"}, {52584, "db error"}}
            t(kv.Key) = kv.Value
        Next
        Return t
    End Function

    ''' <summary>
    ''' Prepare with the report texts and the given INI problem note, plus a new records_report
    ''' table.
    ''' </summary>
    Private Shared Function PrepareReports(ByVal note As String) As MySqlConnection
        Dim conn As MySqlConnection = Prepare(ReportTexts(), "12", note)
        Exec(conn, "drop table if exists records_report")
        Exec(conn, "create table records_report (id int auto_increment primary key, no varchar(30), reported datetime, weight decimal(10,2), cod decimal(10,2), topay decimal(10,2), note varchar(100), prev_code varchar(20), prev_name varchar(20), 操作网点代码 varchar(20), op_name varchar(20), sm_no varchar(20), sm_name varchar(20), sm_phone varchar(20), opr_no varchar(20), opr_name varchar(20), opr_ip varchar(20))")
        Return conn
    End Function

    <Fact>
    Public Sub ProblemParcelIsWrittenOnceWithItsScanLogAndDeletedFromTheGrid()
        Dim conn As MySqlConnection = PrepareReports("wet box")
        Dim form As New Reporting2.ReportEntryForm()
        form.Show()
        ' A first report of Found opens no dialog.
        Assert.Equal(0, Run(Sub() Enter(form.TextBox3, Found)).Count)
        ' The note comes from the INI problem key and prev_name from the shipment, in one row:
        ' "wet box|prev|1".
        Assert.Equal("wet box|prev|1", Scalar(conn, "select concat(note, '|', prev_name, '|', count(*)) from records_report where no='" & Found & "'"))
        ' The scan-log row gets the report type and the same note.
        Assert.Equal("report|wet box", Scalar(conn, "select concat(CaoZuoLeiXing, '|', WenTiMiaoShu) from records_scan where DanHao='" & Found & "'"))
        Assert.Equal(New Object() {Found, "wet box", "1"}, New Object() {form.DataGridView1.Rows(0).Cells(0).Value, form.DataGridView1.Rows(0).Cells(5).Value, form.Label2.Text})
        ' A repeated report is refused, and an unknown number finds no shipment.
        Assert.Equal({"already reported"}, Run(Sub() Enter(form.TextBox3, Found)))
        Assert.Equal({"no shipment"}, Run(Sub() Enter(form.TextBox3, "999999999999")))
        ' The confirmation shows just the number; confirming removes both the grid row and the
        ' records_report row.
        RightClick(form.DataGridView1, 0)
        Assert.Equal({Found}, Run(AddressOf form.删除ToolStripMenuItem.PerformClick))
        Assert.Equal(0, form.DataGridView1.Rows.Count)
        Assert.Equal("0", Scalar(conn, "select count(*) from records_report"))
        form.Dispose()
        conn.Close()
    End Sub

    <Fact>
    Public Sub ProblemNoteIsKeptInTheIniOnlyUnderTheDefaultType()
        Dim conn As MySqlConnection = PrepareReports("wet box")
        Dim form As New Reporting2.ReportEntryForm()
        form.Show()
        ' The note box starts from the INI value and the type box at its first entry.
        Assert.Equal(New String() {"wet box", "none"}, New String() {form.ComboBox2.Text, form.MyComboBox1.Text})
        form.ComboBox2.Text = "torn"
        ' Under the default type a typed note is written straight back to the INI problem key.
        Assert.Equal("torn", App.Ini.IniFile.fcq(Ini, "main", "problem", ""))
        ' Index 2 is damaged; the stored note becomes type, ": " and note, "damaged: crushed", and
        ' the scan log adds " report" after the type.
        form.MyComboBox1.SelectedIndex = 2
        form.ComboBox2.Text = "crushed"
        Run(Sub() Enter(form.TextBox3, Other))
        Assert.Equal("damaged: crushed", Scalar(conn, "select note from records_report where no='" & Other & "'"))
        Assert.Equal("damaged report: crushed", Scalar(conn, "select WenTiMiaoShu from records_scan"))
        ' Back on the default type the INI note "torn" returns, not "crushed".
        form.MyComboBox1.SelectedIndex = 0
        Assert.Equal("torn", form.ComboBox2.Text)
        form.Dispose()
        conn.Close()
    End Sub

    Private Shared Function SettlementTexts() As Dictionary(Of Integer, String)
        Dim t As Dictionary(Of Integer, String) = Texts()
        Dim columns As String = "物流单单号=@p0, 物流单日期=@p1, 重量=@p2, 待收金额=@p3, 到付金额=@p4, 上一网点代码=@p5, 上一网点名称=@p6, 操作网点代码=@p7, 操作网点名称=@p8, 业务员工号=@p9, 业务员姓名=@p10, 操作员工号=@p11, 操作员姓名=@p12, 操作电脑IP=@p13"
        Dim paramIds() As Integer = {7908, 7918, 7932, 7942, 7956, 8044, 8062, 8080, 8098, 8116, 8132, 8148, 8164, 8180}
        For i As Integer = 0 To 13
            t(paramIds(i)) = "@p" & i
        Next
        ' The hand-in update uses @a to @e; the draft select and the date-range select match what
        ' the hand-in test checks in its two grids.
        For Each kv In New Dictionary(Of Integer, String) From {
            {9466, " from records_settlement where 物流单单号='"}, {9398, "select 1 from records_settlement where 物流单单号='"},
            {8198, "update records_settlement set " & columns & " where 物流单单号='"}, {9524, "insert into records_settlement ("},
            {8644, "update records_settlement set 提交待收金额=@a, 提交到付金额=@b, 上交状态=@c, 上交日期=@d, 备注=@e where 物流单单号='"},
            {7970, "@a"}, {7988, "@b"}, {8006, "@c"}, {8020, "@d"}, {8034, "@e"}, {8828, "handed"},
            {8900, "select 物流单单号 from records_settlement where 上交状态='draft' and 业务员姓名='"},
            {9074, "select 物流单单号, 提交待收金额 from records_settlement where 业务员姓名='"}, {9228, "' and 上交日期 between '"},
            {10714, "yyyy-MM-dd"}, {10738, " 00:00:00"}, {10760, " 23:59:59"},
            {12438, "saved"}, {12452, "not saved"}, {12466, "no such waybill"}, {12264, "not found"}, {12176, "other outlet"},
            {12250, "hand-in failed"}, {12284, "db error"}, {12216, "cash;"}, {12230, "card;"}, {12240, "owed;"}}
            t(kv.Key) = kv.Value
        Next
        Return t
    End Function

    ''' <summary>
    ''' Only Found gets a settlement row, a draft with amounts 20 and 3; Other has only a shipment
    ''' unless a test adds more.
    ''' </summary>
    Private Shared Function PrepareSettlements() As MySqlConnection
        Dim conn As MySqlConnection = Prepare(SettlementTexts(), "12", "")
        Exec(conn, "drop table if exists records_settlement")
        Exec(conn, "create table records_settlement (序号 int auto_increment primary key, 物流单单号 varchar(30), 物流单日期 datetime, 重量 decimal(10,2), 待收金额 decimal(10,2), 到付金额 decimal(10,2), 提交待收金额 decimal(10,2), 提交到付金额 decimal(10,2), 上交状态 varchar(20), 上交日期 datetime, 备注 varchar(100), 上一网点代码 varchar(20), 上一网点名称 varchar(20), 操作网点代码 varchar(20), 操作网点名称 varchar(20), 业务员工号 varchar(20), 业务员姓名 varchar(20), 操作员工号 varchar(20), 操作员姓名 varchar(20), 操作电脑IP varchar(20))")
        Exec(conn, "insert into records_settlement values (null, @n, '2024-05-06', 1.5, 20, 3, 0, 0, 'draft', '2024-05-06', '', 'S0', 'prev', 'W1', 'outlet', 'Y7', 'Zhang', 'C0', 'clerk', '10.0.0.1')", Found)
        Return conn
    End Function

    <Fact>
    Public Sub CashOnDeliveryEntryShowsAWaybillsAmountsAndSavesThem()
        Dim conn As MySqlConnection = PrepareSettlements()
        Dim form As New SalesEntry.SalesForm()
        form.Show()
        ' Entering Found fills the amount, to-pay, staff and previous outlet boxes from its
        ' settlement row.
        Enter(form.TextBox3, Found)
        Assert.Equal(New String() {"20.00", "3.00", "Zhang", "prev"}, New String() {form.TextBox2.Text, form.TextBox1.Text, form.TextBox4.Text, form.TextBox5.Text})
        ' Enter in TextBox1 saves; the row is updated in place, so the count stays 1 and the
        ' amount is stored as 25.50.
        form.TextBox2.Text = "25.5"
        Assert.Equal({"saved"}, Run(Sub() Enter(form.TextBox1, "4")))
        Assert.Equal("25.50|4.00|1", Scalar(conn, "select concat(待收金额, '|', 到付金额, '|', count(*)) from records_settlement where 物流单单号='" & Found & "'"))
        ' Other has no settlement row, so this save inserts one, with the staff name shown in the
        ' form.
        form.TextBox3.Text = Other
        form.TextBox2.Text = "12"
        Assert.Equal({"saved"}, Run(Sub() Enter(form.TextBox1, "0")))
        Assert.Equal("12.00|Zhang", Scalar(conn, "select concat(待收金额, '|', 业务员姓名) from records_settlement where 物流单单号='" & Other & "'"))
        form.Dispose()
        conn.Close()
    End Sub

    <Fact>
    Public Sub HandInTakesTheAmountsFromThePaymentDialogAndFillsBothGrids()
        Dim conn As MySqlConnection = PrepareSettlements()
        ' Copies Found's row as a second draft for Other, so two rows wait to be handed in.
        Exec(conn, "insert into records_settlement select null, @n, 物流单日期, 重量, 待收金额, 到付金额, 0, 0, 'draft', 上交日期, '', 上一网点代码, 上一网点名称, 操作网点代码, 操作网点名称, 业务员工号, 业务员姓名, 操作员工号, 操作员姓名, 操作电脑IP from records_settlement", Other)
        Dim form As New App.Submission.OrderSubmissionForm()
        form.Show()
        form.TextBox1.Text = "late"
        ' CheckBox2 alone gives the "card;" mark that starts the stored note, followed by
        ' TextBox1's "late".
        form.CheckBox1.Checked = False
        form.CheckBox2.Checked = True
        ' The payment dialog opens with the stored 20.00/3.00; the test enters 18.5 and 3 and
        ' accepts.
        Assert.Equal({"20.00/3.00"}, Run(Sub() Enter(form.TextBox3, Found), amounts:={"18.5", "3"}))
        Dim deadline As Date = Now.AddSeconds(10)
        ' Waits up to ten seconds for BackgroundWorker1 to finish and the second grid to get its
        ' data source.
        Do While (form.DataGridView2.DataSource Is Nothing OrElse form.BackgroundWorker1.IsBusy) AndAlso Now < deadline
            Application.DoEvents()
        Loop
        Assert.Equal("18.50|3.00|handed|card;late", Scalar(conn, "select concat(提交待收金额, '|', 提交到付金额, '|', 上交状态, '|', 备注) from records_settlement where 物流单单号='" & Found & "'"))
        ' Only Other stays a draft in the first grid, and Found appears in the second grid as
        ' handed in.
        Assert.Equal(Other, form.DataGridView1.Rows(0).Cells(0).Value)
        Assert.Equal(1, form.DataGridView1.Rows.Count)
        Assert.Equal(Found, form.DataGridView2.Rows(0).Cells(0).Value)
        ' Cancelling the payment dialog writes nothing.
        Assert.Equal({"20.00/3.00"}, Run(Sub() Enter(form.TextBox3, Other)))
        ' After the cancel the number box is cleared and Other stays a draft.
        Assert.Equal("", form.TextBox3.Text)
        Assert.Equal("draft", Scalar(conn, "select 上交状态 from records_settlement where 物流单单号='" & Other & "'"))
        form.Dispose()
        conn.Close()
    End Sub
End Class
