Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports App.Dialogs
Imports App.Dialogs2

' The jobs of the three scan tabs (pickup, delivery, unloading), each form created and shown as the
' main window creates it, against MariaDB (apptest). Every text the program reads by id is the
' test's own value below; the tables are the test's own. The record classes read their column and
' property names once (some as soon as a method naming them is compiled), so each reads them anew
' from this table; the names of the classes other tests use are the ones those tests give.
Public Class ScanJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Stored as text 30592 and used as the key that encrypts the five connection texts in Texts,
    ''' so both uses rely on the same value.
    ''' </summary>
    Private Const Key As String = "test-key"
    ''' <summary>
    ''' Twelve digits long; the scan boxes sort a code by its length, and this is the bill length
    ''' the tests use.
    ''' </summary>
    Private Const Bill As String = "123456789012"
    ''' <summary>
    ''' Each LocalStorage field that New overwrites is paired with the value it held before, so
    ''' Dispose can restore it.
    ''' </summary>
    Private ReadOnly saved As New List(Of KeyValuePair(Of FieldInfo, Object))
    ''' <summary>
    ''' The tests' own connection for building tables and reading results; plain in Texts lists the
    ''' same server, port, database, user and password for the program.
    ''' </summary>
    Private ReadOnly conn As New MySqlConnection("server=127.0.0.1;port=3306;database=apptest;uid=apptest;pwd=apptest")

    ''' <summary>
    ''' Builds the id table from which the program reads its SQL fragments, type tags, formats and
    ''' messages. Messages are short English words so Run's results can be compared directly, and
    ''' the SQL fragments name the scan_ tables that New creates.
    ''' </summary>
    Private Shared Function Texts() As Dictionary(Of Integer, String)
        Dim t As New Dictionary(Of Integer, String) From {
            {30592, Key}, {9302, ","}, {9308, "select "}, {9518, "@"}, {9566, ") values ("}, {3112, ")"}, {7008, "'"}, {9606, "=@"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"}, {9588, "int"}, {9598, "blob"},
            {6256, "yyyy-MM-dd HH:mm:ss"}, {29866, "0.00"}, {3738, "."}, {3744, "0"}, {3560, "note"}, {11628, "confirm"},
            {58572, "select 姓名 from scan_salesman order by 工号"}, {58404, "select 姓名 from scan_salesman where 代码='"},
            {58740, " from scan_salesman where 工号='"}, {58786, " from scan_salesman where 姓名='"},
            {56816, "select 名称 from scan_shop order by 代码"}, {57072, " from scan_shop where 名称='"}, {57176, " from scan_shop where 代码='"},
            {57124, " from scan_shop where 位数='"}, {54334, "select 省份 from scan_province order by 区号"}, {54512, " from scan_province where 区号='"},
            {29222, "select 1 from scan_pickup where 单号='"}, {29286, " from scan_pickup where 单号='"}, {29334, "insert into scan_pickup ("},
            {29372, "update scan_pickup set "}, {9660, " where 单号='"}, {8612, "' and 操作网点代码='"}, {29414, "delete from scan_pickup where 单号='"},
            {51356, "insert into scan_log ("}, {44962, "select 1 from scan_signed where 单号='"},
            {42592, " from scan_delivery where 单号='"}, {42528, "select 1 from scan_delivery where 单号='"},
            {42678, "update scan_delivery set "}, {42640, "insert into scan_delivery ("}, {42720, "delete from scan_delivery where 单号='"},
            {48890, "select 1 from scan_unload where 单号='"}, {48954, " from scan_unload where 单号='"}, {49002, "insert into scan_unload ("},
            {1150, "pickup"}, {30066, "pickup deleted"}, {914, "delivery"}, {856, "unloading"},
            {29878, "no staff"}, {29898, "no outlet"}, {29916, "no province"}, {29934, "bad code"}, {12284, "error"}, {30030, "exists"},
            {30082, "bad length"}, {30104, "not this outlet's"}, {30126, "modify "}, {30144, "modified"}, {11610, "delete "}, {11640, "deleted"},
            {51890, "signed"}, {51908, "db error"}, {51546, "unloaded before"}, {51520, "db error"}}
        ' Column names (record tables A) and property names (tables B) of the record classes.
        Dim names As String = "5306 序号|16552 工号|10476 姓名|34644 派费|616 派费脚本|55802 电话|57400 区域|55814 启用|17724 代码|54784 名称|" &
            "53774 省份|55784 地址|55792 负责人|54772 位数|53782 区号|5314 单号|26632 揽收日期|5334 重量|26644 目的省份|26656 运费|5342 代收金额|" &
            "5354 到付金额|26668 快件类型|26680 下一网点代码|26696 下一网点名称|5462 操作网点代码|5478 操作网点名称|5494 业务员工号|5508 业务员姓名|" &
            "26712 业务员电话|5522 操作员工号|5536 操作员姓名|5550 操作电脑IP|33594 下车日期|5430 上一网点代码|5446 上一网点名称|" &
            "57412 GongHao|57430 XingMing|40568 DispatchAmount|57450 DispatchTemplate|55884 LianXiDianHua|57480 PaiJianQuYu|55914 QiYong|" &
            "55822 WangDianDaiMa|54824 WangDianMingCheng|53790 ShengFen|55852 DiZhi|55866 FuZeRen|54796 DanHaoWeiShu|53810 Code|26726 LanShouRiQi|" &
            "5622 ZhongLiang|26752 MuDeShengFen|26780 FreightAmount|5646 DaiShouJinE|26804 KuaiJianLeiXing|26838 XiaYiWangDianDaiMa|" &
            "26878 XiaYiWangDianMingCheng|5948 CaoZuoWangDianDaiMa|5990 CaoZuoWangDianMingCheng|6040 YeWuYuanGongHao|6074 YeWuYuanXingMing|" &
            "26926 YeWuYuanDianHua|6110 CaoZuoYuanGongHao|6148 CaoZuoYuanXingMing|6188 CaoZuoDianNaoIP|47264 DropOffDate|5852 ShangYiWangDianDaiMa|" &
            "5896 ShangYiWangDianMingCheng"
        ' Each pair is "id name": "5306 序号" sets entry 5306 to 序号. A pair whose id is already in
        ' the table overwrites that entry.
        For Each pair As String In names.Split("|"c)
            t(CInt(pair.Split(" "c)(0))) = pair.Split(" "c)(1)
        Next
        ' The ids receive the encrypted forms of plain's values, matched by position.
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        ' Installed before the loop so Encrypt already runs with these texts in place; New
        ' installs the finished table again afterwards.
        UseTable(t)
        For i As Integer = 0 To 4
            t(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        Return t
    End Function

    ' One hidden id names the first properties of several classes under different names, so each
    ' class reads its tables with its own names. The settings in place before are put back in Dispose.
    Public Sub New()
        Dim t As Dictionary(Of Integer, String) = Texts()
        ' Each class's shared initializer is run again after ids 5566, 5580 and 5672 have been set
        ' to that class's first names, so the names it caches come from this table.
        For Each entry In New Dictionary(Of Type, String) From {
                {GetType(Dispatch2.DispatchRecord), "SequenceNumber"}, {GetType(Records.CodeRecord), "SequenceNumber"},
                {GetType(App.Shops.ShopInfo), "XuHao"},
                {GetType(SalesRecords.SalesSlip), "SequenceNumber ReceiptNumber ArrivalPaymentAmount"},
                {GetType(Logistics.Waybill.WaybillRecord), "SerialNumber BillNumber CashOnArrivalAmount"},
                {GetType(App.Sales.Records.DeliveryRecord), ""}, {GetType(Logistics.ParcelScanRecord), ""}}
            ' The two appended spaces make Split return at least three parts: "SequenceNumber"
            ' gives {"SequenceNumber", "", ""}, and a value of three names fills all three ids.
            Dim first() As String = (entry.Value & "  ").Split(" "c)
            t(5566) = first(0) : t(5580) = first(1) : t(5672) = first(2)
            ' Installed again on every pass because the three ids change from class to class.
            UseTable(t)
            ' Invoking TypeInitializer runs the Shared constructor once more, so it reads the
            ' names under the values just set.
            entry.Key.TypeInitializer.Invoke(Nothing, Nothing)
        Next
        ' Installed once more after the loop so the tests run with the table in its final state.
        UseTable(t)
        ' LocalStorage's shared fields, set by name: the clerk account of outlet W10001 that the
        ' scans work from, the first-run time the records store as their dates, KeyText, which is
        ' stored as the computer IP, and DefaultSetting, which the scale box copies as the weight.
        Dim settings As New Dictionary(Of String, Object) From {
            {"Options", New StoreManagement.UserAccount With {.WangDianDaiMa = "W10001", .GongHao = "C1", .XingMing = "clerk", .Memo = "Main"}},
            {"TotalBytes", 4L}, {"FreeBytes", 6L}, {"UsedBytes", 2L}, {"ProductKey", "12,13"}, {"FirstRunTime", #2024-05-06 10:00:00#},
            {"KeyText", "10.0.0.9"}, {"DefaultSetting", "1.2"}, {"IsActivated", False}, {"IsRegistered", False}}
        For Each setting In settings
            ' GetField without binding flags finds only public fields, so each key must name a
            ' public Shared field of LocalStorage.
            Dim field As FieldInfo = GetType(AppStorage.LocalStorage).GetField(setting.Key)
            ' The old value is saved before it is overwritten, so Dispose can put it back.
            saved.Add(New KeyValuePair(Of FieldInfo, Object)(field, field.GetValue(Nothing)))
            field.SetValue(Nothing, setting.Value)
        Next
        conn.Open()
        ' Each table's columns and type tags come from the record class's own arrays, read after
        ' the initializers were rerun, so the schema carries the names the class uses. The rows
        ' put Zhang (Y007) in W10001 and Li (Y008) in W10002.
        Create("scan_salesman", Dispatch2.DispatchRecord.StaticTableA, Dispatch2.DispatchRecord.StaticTableC,
               "(null, 'Y007', 'Zhang', 1.5, '', '555', '', '1', 'W10001')", "(null, 'Y008', 'Li', 2, '', '556', '', '1', 'W10002')")
        ' North's last value is 13; the length switch in the unloading test matches a
        ' thirteen-digit number against it.
        Create("scan_shop", App.Shops.ShopInfo.PrimaryLabels, App.Shops.ShopInfo.TertiaryLabels,
               "(null, 'W10001', 'Main', '', '', '', '', '1', '')", "(null, 'W10002', 'North', '', '', '', '', '1', '13')")
        ' Hebei's code 13 sorts before Fujian's 35, so the province list, ordered by code, shows
        ' Hebei first.
        Create("scan_province", Records.CodeRecord.CodeTemplates, Records.CodeRecord.HintTemplates, "(null, 'Fujian', '35')", "(null, 'Hebei', '13')")
        ' The four scan tables start empty, and the tests fill them through the forms or through
        ' Exec.
        Create("scan_pickup", SalesRecords.SalesSlip.StringTableOne, SalesRecords.SalesSlip.StringTableThree)
        Create("scan_delivery", App.Sales.Records.DeliveryRecord.LabelTableOne, App.Sales.Records.DeliveryRecord.LabelTableThree)
        Create("scan_unload", Logistics.Waybill.WaybillRecord.StringTableA, Logistics.Waybill.WaybillRecord.StringTableC)
        Create("scan_log", Logistics.ParcelScanRecord.PrimaryTexts, Logistics.ParcelScanRecord.TertiaryTexts)
        ' scan_signed belongs to no record class, so it is built directly with the one bill
        ' column.
        Exec("drop table if exists scan_signed", "create table scan_signed (单号 varchar(30))")
    End Sub

    ''' <summary>
    ''' Only the LocalStorage fields are restored; the tables stay in apptest until the next test's
    ''' constructor drops and rebuilds them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each field In saved
            field.Key.SetValue(Nothing, field.Value)
        Next
        conn.Close()
    End Sub

    ''' <summary>
    ''' Runs the statements in order on the shared connection; an exception stops the rest.
    ''' </summary>
    Private Sub Exec(ParamArray statements() As String)
        For Each sql As String In statements
            Using command As New MySqlCommand(sql, conn)
                command.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text, so a decimal(10,2) value such as 2.5
    ''' comes back as 2.50 in the asserted strings.
    ''' </summary>
    Private Function Scalar(ByVal sql As String) As String
        Using command As New MySqlCommand(sql, conn)
            Return CStr(command.ExecuteScalar())
        End Using
    End Function

    ' A table of the record class's columns, typed by its type tags.
    Private Sub Create(ByVal name As String, ByVal columns() As String, ByVal tags() As String, ParamArray rows() As String)
        ' Maps the type tags to MariaDB column definitions. int0 is the auto-increment key, so the
        ' inserted rows pass null for it. varchar and decimal columns have defaults, so a partial
        ' insert such as the one in the F4 test succeeds.
        Dim types As New Dictionary(Of String, String) From {{"int0", "int auto_increment primary key"}, {"varchar", "varchar(60) not null default ''"},
                                                             {"datetime", "datetime"}, {"decimal", "decimal(10,2) not null default 0"}}
        ' Pairs each column with the tag at the same index: 序号 tagged int0 becomes "序号 int
        ' auto_increment primary key". tags therefore needs an entry for every column.
        Exec("drop table if exists " & name, "create table " & name & " (" & String.Join(", ", columns.Select(Function(c, i) c & " " & types(tags(i)))) & ")")
        ' Each row is a literal value list in column order.
        If rows.Length > 0 Then Exec("insert into " & name & " values " & String.Join(", ", rows))
    End Sub

    ' Answers the dialogs a step opens (messages closed, confirmations answered) and returns their texts.
    Private Shared Function Run(ByVal act As Action, Optional ByVal confirm As Boolean = True) As List(Of String)
        ' Collects the message and confirmation texts in the order the dialogs appear.
        Dim seen As New List(Of String)
        ' A WinForms timer ticks on the UI thread, so it fires only while act pumps messages, as a
        ' modal dialog's loop does. Every 30 ms it answers each visible dialog.
        Using timer As New Timer() With {.Interval = 30}
            AddHandler timer.Tick, Sub()
                                       ' ToList takes a snapshot, because clicking a link can
                                       ' close a form and change Application.OpenForms during the
                                       ' loop.
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                                           If TypeOf f Is DraggableForm Then
                                               seen.Add(CType(f, DraggableForm).Label1.Text)
                                               CType(f, DraggableForm).CommandLink1.PerformClick()
                                           ElseIf TypeOf f Is ConfirmationDialog Then
                                               seen.Add(CType(f, ConfirmationDialog).Label1.Text)
                                               ' A confirmation is answered with its first link, or
                                               ' with its second when confirm is False.
                                               If confirm Then CType(f, ConfirmationDialog).CommandLink1.PerformClick() Else CType(f, ConfirmationDialog).CommandLink2.PerformClick()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            ' Disposing the timer at End Using stops the ticks, so a dialog opened after act
            ' returns is not answered.
            act()
        End Using
        Return seen
    End Function

    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        ' Calls a protected On… method by reflection, so the event fires as if the user had caused
        ' it.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Shared Function Enter(ByVal box As TextBox, ByVal text As String) As List(Of String)
        box.Text = text
        ' Character 13 is Enter, the key on which the scan boxes act on their text; the texts of
        ' the dialogs it opens are returned.
        Return Run(Sub() Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13))))
    End Function

    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        ' Polls for at most ten seconds.
        Dim deadline As Date = Now.AddSeconds(10)
        Do Until done() OrElse Now > deadline
            ' Pumping messages lets the form's timers and worker completions run on this thread
            ' while the test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ' Evaluated once more, so a condition that never held fails the test here rather than
        ' passing silently.
        Assert.True(done())
    End Sub

    ' Shows the form and waits until its pick-list workers have finished.
    Private Shared Function Shown(Of T As Form)(ByVal form As T) As T
        form.Show()
        ' Finds the form's BackgroundWorker fields by their type, so every worker the form keeps
        ' is waited on. A field still holding Nothing counts as finished.
        Dim workers = form.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(ComponentModel.BackgroundWorker)).Select(Function(f) CType(f.GetValue(form), ComponentModel.BackgroundWorker)).ToList()
        WaitFor(Function() workers.All(Function(w) w Is Nothing OrElse Not w.IsBusy))
        Return form
    End Function

    Private Shared Function Items(ByVal box As ComboBox) As String()
        ' The forms put an empty item first, as the expected arrays show.
        Return box.Items.Cast(Of Object)().Select(Function(x) CStr(x)).ToArray()
    End Function

    Private Shared Function Row(ByVal grid As DataGridView, ByVal index As Integer, ParamArray cells() As Integer) As String
        ' Joins the chosen cells of one row with "|": cells 0 and 9 of row 0 give the bill and the
        ' next outlet's name.
        Return String.Join("|", cells.Select(Function(c) CStr(grid.Rows(index).Cells(c).Value)))
    End Function

    <Fact>
    Public Sub PickupFillsItsThreePickLists()
        Using form As App.Designer.MainForm = Shown(New App.Designer.MainForm())
            ' Staff come in 工号 order, outlets in 代码 order and provinces in 区号 order, each list
            ' after the empty first item.
            Assert.Equal({"", "Zhang", "Li"}, Items(form.ComboBox1))
            Assert.Equal({"", "Main", "North"}, Items(form.ComboBox2))
            Assert.Equal({"", "Hebei", "Fujian"}, Items(form.TextBox4))
        End Using
    End Sub

    <Fact>
    Public Sub PickupLooksUpNamesAndClassesScannedCodesByLength()
        Using form As App.Designer.MainForm = Shown(New App.Designer.MainForm())
            form.ComboBox1.SelectedItem = "Li"
            form.ComboBox2.SelectedItem = "North"
            ' Picking a name fills the matching code box: Li gives Y008 and North gives W10002.
            Assert.Equal("Y008|W10002", form.TextBox1.Text & "|" & form.TextBox5.Text)
            Dim scan As TextBox = App.Designer.MainForm.GetTextBox3(form)
            ' Each scanned code is sorted by its form and selects the matching item without a
            ' message; lower-case y007 still finds Zhang.
            Assert.Empty(Enter(scan, "y007"))
            Assert.Empty(Enter(scan, "W10001"))
            Assert.Empty(Enter(scan, "13"))
            Assert.Equal("Zhang|Y007|Main|W10001|Hebei", String.Join("|", form.ComboBox1.Text, form.TextBox1.Text, form.ComboBox2.Text, form.TextBox5.Text, form.TextBox4.Text))
            ' Five digits match no code form and give "bad code"; the other three have a valid
            ' form but no row. SelectMany keeps the messages in scan order.
            Assert.Equal({"bad code", "no staff", "no outlet", "no province"}, {"12345", "Y999", "W10009", "99"}.SelectMany(Function(code) Enter(scan, code)))
        End Using
    End Sub

    <Fact>
    Public Sub PickupScanInsertsTheSlipWithItsScanLogAndLoadsAnExistingBill()
        Using form As App.Designer.MainForm = Shown(New App.Designer.MainForm())
            Dim scan As TextBox = App.Designer.MainForm.GetTextBox3(form)
            ' With the scale box cleared, the weight typed below is used instead of the scale
            ' reading.
            App.Designer.MainForm.GetCheckBox3(form).Checked = False
            App.Designer.MainForm.GetTextBox2(form).Text = "2.5"
            form.TextBox6.Text = "12"
            ' Salesman, next outlet and destination province are set by scanning their codes
            ' before the bill.
            Assert.Empty({"Y007", "W10002", "35"}.SelectMany(Function(code) Enter(scan, code)))
            Assert.Empty(Enter(scan, Bill))
            ' Weight and freight come back with two decimals. The operator fields come from the
            ' Options account and KeyText, the outlet fields from the account's outlet, and the
            ' date from FirstRunTime.
            Assert.Equal("2.50|Fujian|12.00|W10002|North|Y007|Zhang|C1|clerk|10.0.0.9|W10001|Main|2024-05-06 10:00:00",
                         Scalar("select concat_ws('|', 重量, 目的省份, 运费, 下一网点代码, 下一网点名称, 业务员工号, 业务员姓名, 操作员工号, 操作员姓名, 操作电脑IP, 操作网点代码, 操作网点名称, 揽收日期) from scan_pickup"))
            ' scan_log's columns come from ParcelScanRecord's tables; its operation type is the
            ' text "pickup".
            Assert.Equal("pickup|2.50|North|Y007|W10001", Scalar("select concat_ws('|', CaoZuoLeiXing, ZhongLiang, XiaYiWangDianMingCheng, YeWuYuanGongHao, CaoZuoWangDianDaiMa) from scan_log where DanHao='" & Bill & "'"))
            ' Row 0 shows the bill and the next outlet's name, and Label2 counts the scans made on
            ' this form.
            Assert.Equal(Bill & "|North|1", Row(form.DataGridView1, 0, 0, 9) & "|" & form.Label2.Text)
            ' A bill already stored is loaded into the form and kept selected, not stored again.
            form.TextBox6.Text = ""
            Assert.Equal({"exists"}, Enter(scan, Bill))
            ' The stored freight is back in TextBox6, the bill is selected for the next scan, and
            ' the table still holds one row.
            Assert.Equal("12.00|" & Bill & "|1", form.TextBox6.Text & "|" & scan.SelectedText & "|" & Scalar("select count(*) from scan_pickup"))
            ' The link resets the counter; the next scan counts from one.
            Raise(form.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0)))
            Assert.Equal("0", form.Label2.Text)
            ' A thirteen-digit number is also accepted as a bill.
            Assert.Empty(Enter(scan, "1234567890123"))
            Assert.Equal("1", form.Label2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PickupModifiesThisOutletsBillOnF4AndDeletesFromTheGridMenu()
        Using form As App.Designer.MainForm = Shown(New App.Designer.MainForm())
            Dim scan As TextBox = App.Designer.MainForm.GetTextBox3(form)
            ' F4 is raised on the form itself and acts on the bill currently in the scan box.
            Dim f4 As Action = Sub() Raise(form, "OnKeyDown", New KeyEventArgs(Keys.F4))
            Assert.Empty({"Y007", "W10002", "35", Bill}.SelectMany(Function(code) Enter(scan, code)))
            ' Inserted directly under another outlet, so the outlet check is the only thing that
            ' can refuse this bill.
            Exec("insert into scan_pickup (单号, 操作网点代码) values ('223456789012', 'W99999')")
            form.TextBox6.Text = "20"
            scan.Text = Bill
            ' The confirmation is answered yes and the success message is closed.
            Assert.Equal({"modify " & Bill, "modified"}, Run(f4))
            ' Freight changed to 20.00, and the counter rose from 1 to 2, so a modify counts like
            ' a scan.
            Assert.Equal("20.00|2", Scalar("select 运费 from scan_pickup where 单号='" & Bill & "'") & "|" & form.Label2.Text)
            scan.Text = "223456789012"
            Assert.Equal({"not this outlet's"}, Run(f4))
            ' The grid now holds two rows, and row 1 is the one for this bill.
            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(0)
            Assert.Equal({"delete " & Bill, "deleted"}, Run(AddressOf App.Designer.MainForm.GetDeleteToolStripMenuItem(form).PerformClick))
            Assert.Equal("0|1", Scalar("select count(*) from scan_pickup where 单号='" & Bill & "'") & "|" & form.DataGridView1.Rows.Count)
            ' XuHao desc picks the newest log row, written by the delete together with the clerk
            ' and the next outlet.
            Assert.Equal("pickup deleted|C1|North", Scalar("select concat_ws('|', CaoZuoLeiXing, CaoZuoYuanGongHao, XiaYiWangDianMingCheng) from scan_log order by XuHao desc limit 1"))
        End Using
    End Sub

    <Fact>
    Public Sub PickupCopiesTheScaleWeightWhileTheScaleBoxIsChecked()
        Using form As App.Designer.MainForm = Shown(New App.Designer.MainForm())
            Dim weight As TextBox = App.Designer.MainForm.GetTextBox2(form)
            ' While the scale box is checked, the form copies DefaultSetting into the weight box
            ' on its timer with two decimals (3.4 shows as 3.40), so the test waits for it.
            AppStorage.LocalStorage.DefaultSetting = "3.4"
            WaitFor(Function() weight.Text = "3.40")
            Assert.True(weight.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryFillsTheOutletsOperatorsAndTheOutlets()
        Using form As App.ConfigForm = Shown(New App.ConfigForm())
            ' Only Zhang is listed, because Li belongs to outlet W10002 and not to the clerk's
            ' outlet W10001.
            Assert.Equal({"", "Zhang"}, Items(App.ConfigForm.GetComboBox1(form)))
            Assert.Equal({"", "Main", "North"}, Items(form.ComboBox2))
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryLooksUpNamesAndClassesScannedCodesByLength()
        ' The doubled quote stores the name O'Neil.
        Exec("insert into scan_salesman values (null, 'Y009', 'O''Neil', 1, '', '557', '', '1', 'W10001')")
        Using form As App.ConfigForm = Shown(New App.ConfigForm())
            App.ConfigForm.GetComboBox1(form).SelectedItem = "Zhang"
            form.ComboBox2.SelectedItem = "North"
            Assert.Equal("Y007|W10002", App.ConfigForm.GetTextBox1(form).Text & "|" & form.TextBox4.Text)
            ' A name with an apostrophe is looked up as typed.
            App.ConfigForm.GetComboBox1(form).SelectedItem = "O'Neil"
            Assert.Equal("Y009", App.ConfigForm.GetTextBox1(form).Text)
            ' Scanning Y008 sets the name to Li, although Li is not in this form's list.
            Assert.Empty(Enter(form.TextBox3, "Y008"))
            Assert.Empty(Enter(form.TextBox3, "W10001"))
            Assert.Equal("Li|Y008|Main|W10001", String.Join("|", App.ConfigForm.GetComboBox1(form).Text, App.ConfigForm.GetTextBox1(form).Text, form.ComboBox2.Text, form.TextBox4.Text))
            ' 35, a province code on the pickup form, gives "bad code" here.
            Assert.Equal({"bad code", "no staff", "no outlet"}, {"35", "Y999", "W10009"}.SelectMany(Function(code) Enter(form.TextBox3, code)))
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryScanTakesTheUnloadedWaybillAndTheSalesmansFixedFee()
        ' The unloaded record supplies the collection amount, the arrival payment and the previous
        ' outlet; the bill 223456789012 is marked as signed.
        Exec("insert into scan_unload values (null, '" & Bill & "', '2024-05-05 09:00:00', 4, 20, 3, 'W10002', 'North', 'W10001', 'Main', 'C0', 'clerk0', '10.0.0.8')",
             "insert into scan_signed values ('223456789012')")
        Using form As App.ConfigForm = Shown(New App.ConfigForm())
            form.TextBox2.Text = "2.5"
            Assert.Empty(Enter(form.TextBox3, "Y007"))
            Assert.Empty(Enter(form.TextBox3, Bill))
            ' The weight comes from the form, not from the unload row's 4. The fee is Zhang's
            ' fixed 1.5 and the phone number is his.
            Assert.Equal("2.50|20.00|3.00|1.50|W10002|North|Y007|Zhang|555|W10001|Main|C1|clerk|2024-05-06 10:00:00",
                         Scalar("select concat_ws('|', 重量, 代收金额, 到付金额, 派费, 上一网点代码, 上一网点名称, 业务员工号, 业务员姓名, 业务员电话, 操作网点代码, 操作网点名称, 操作员工号, 操作员姓名, 排件日期) from scan_delivery"))
            Assert.Equal("delivery|North|Y007", Scalar("select concat_ws('|', CaoZuoLeiXing, ShangYiWangDianMingCheng, YeWuYuanGongHao) from scan_log where DanHao='" & Bill & "'"))
            ' The grid shows the bill, the fee and the previous outlet; the counter is 1.
            Assert.Equal(Bill & "|1.5|North|1", Row(form.DataGridView1, 0, 0, 5, 7) & "|" & form.Label2.Text)
            ' A second scan of the bill updates it, a signed bill is refused, and the grid menu deletes it.
            form.TextBox2.Text = "3"
            Assert.Empty(Enter(form.TextBox3, Bill))
            ' The second scan changed the weight to 3.00 in the one existing row and raised the
            ' counter to 2.
            Assert.Equal("3.00|1|2", Scalar("select concat(重量, '|', count(*)) from scan_delivery") & "|" & form.Label2.Text)
            Assert.Equal({"signed"}, Enter(form.TextBox3, "223456789012"))
            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(0).Cells(0)
            ' The confirmation is answered yes, so the row leaves both the table and the grid.
            Assert.Equal({"delete " & Bill, "deleted"}, Run(AddressOf form._deleteMenuItem.PerformClick))
            Assert.Equal("0|1", Scalar("select count(*) from scan_delivery") & "|" & form.DataGridView1.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub UnloadingFillsTheOutletsAndLooksUpOutletCodes()
        Using form As App.Records.BrowserForm = Shown(New App.Records.BrowserForm())
            form.ComboBox1.SelectedItem = "North"
            ' Picking North fills its code, and scanning an outlet code picks that outlet's name
            ' back.
            Assert.Equal("W10002", form.TextBox1.Text)
            Assert.Empty(Enter(form.TextBox3, "W10001"))
            Assert.Equal("Main|W10001", form.ComboBox1.Text & "|" & form.TextBox1.Text)
            Assert.Equal({"bad code", "no outlet"}, {"Y007", "W10009"}.SelectMany(Function(code) Enter(form.TextBox3, code)))
        End Using
    End Sub

    <Fact>
    Public Sub UnloadingRecordsTheArrivalWithTheScaleWeight()
        Using form As App.Records.BrowserForm = Shown(New App.Records.BrowserForm())
            ' DefaultSetting, 1.2, reaches the weight box as 1.20 on the form's timer, and the
            ' test waits for it before scanning.
            WaitFor(Function() form.TextBox2.Text = "1.20")
            ' The scanned outlet code becomes the previous outlet stored with the bill.
            Assert.Empty(Enter(form.TextBox3, "W10002"))
            Assert.Empty(Enter(form.TextBox3, Bill))
            Assert.Equal("1.20|W10002|North|W10001|Main|C1|clerk|10.0.0.9|2024-05-06 10:00:00",
                         Scalar("select concat_ws('|', 重量, 上一网点代码, 上一网点名称, 操作网点代码, 操作网点名称, 操作员工号, 操作员姓名, 操作电脑IP, 下车日期) from scan_unload"))
            ' The log row holds the unloading text, the previous outlet's name and the scale
            ' weight.
            Assert.Equal("unloading|North|1.20", Scalar("select concat_ws('|', CaoZuoLeiXing, ShangYiWangDianMingCheng, ZhongLiang) from scan_log where DanHao='" & Bill & "'"))
            Assert.Equal(Bill & "|North|1", Row(form.DataGridView1, 0, 0, 6) & "|" & form.Label2.Text)
            ' Scanned again, the stored arrival is shown; with the switch on, the previous outlet follows the number's length.
            Assert.Equal({"unloaded before"}, Enter(form.TextBox3, Bill))
            ' IsActivated is the switch. With the outlet box cleared, the thirteen-digit number
            ' selects North, whose last shop value is 13, and North is stored as the previous
            ' outlet.
            AppStorage.LocalStorage.IsActivated = True
            form.ComboBox1.Text = ""
            Assert.Empty(Enter(form.TextBox3, "1234567890123"))
            ' Label2 reads 3, so the repeated scan was counted as well.
            Assert.Equal("North|3|1", form.ComboBox1.Text & "|" & form.Label2.Text & "|" & Scalar("select count(*) from scan_unload where 上一网点代码='W10002' and 单号='1234567890123'"))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAScanTabFreesItsSlotInTheMainWindow()
        Dim main As App.Courier.MainForm = d.AppContext.Current.BSForm
        ' The three flags are set first, so the assertion shows that closing the forms cleared
        ' them.
        main.ChartBound = True : main.FirstDone = True : main.GridBound = True
        For Each form As Form In New Form() {New App.Designer.MainForm(), New App.ConfigForm(), New App.Records.BrowserForm()}
            Shown(form).Close()
        Next
        ' Or makes the test fail if any flag is still set after all three forms have closed.
        Assert.False(main.ChartBound Or main.FirstDone Or main.GridBound)
    End Sub
End Class
