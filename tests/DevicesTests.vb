Imports System.Net.Sockets
Imports MySql.Data.MySqlClient

' The devices: the scale dialog (SerialTerminal.TerminalForm) on a pseudo-terminal pair that socat
' makes, the test writing the scale's frames at the other end; the handheld terminals' server
' (SocketSync.SyncForm) on port 5545, the test being the terminal, against MariaDB (database
' apptest). Every text the program reads by id comes from the test's own tables below.
Friend Module Devices
    ''' <summary>
    ''' Keeps this thread's message loop turning so forms, timers and port or socket events can make
    ''' progress. It checks done before each 10 ms pause and stops once done holds or the clock
    ''' passes the deadline. On timeout it returns quietly, and the caller's assertions report the
    ''' failure. done is called again on every round, so it may have side effects such as resending
    ''' a frame.
    ''' </summary>
    Friend Sub PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000)
        Dim deadline As Date = Now.AddMilliseconds(milliseconds)
        Do Until done() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Module

''' <summary>
''' xUnit builds a new instance for each test, so every test gets its own socat pair, scale stream
''' and INI file, and Dispose removes them.
''' </summary>
Public Class ScaleTests
    Implements IDisposable

    ' Mono 6.8 fails to open a pseudo-terminal: it sets the DTR line, and Linux 5.13 and later answer
    ' that ioctl on a pty with ENOTTY, which only later Mono takes for success. The test maps that one
    ' native call to a no-op (a real serial port needs no such help).
    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Sub mono_dllmap_insert(ByVal assembly As IntPtr, ByVal dll As String, ByVal func As String, ByVal tdll As String, ByVal tfunc As String)
    End Sub
    ''' <summary>
    ''' Shared, so the two dllmap entries are added once per process however many instances are
    ''' built.
    ''' </summary>
    Private Shared ptyReady As Boolean

    Private ReadOnly socat As Process
    Private ReadOnly portName As String
    Private ReadOnly scale As IO.FileStream
    ''' <summary>
    ''' The GUID in the name gives each instance an INI file that no other test has written.
    ''' </summary>
    Private ReadOnly ini As String = IO.Path.Combine(IO.Path.GetTempPath(), "devices-scale-" & Guid.NewGuid().ToString("N") & ".ini")

    ''' <summary>
    ''' Builds each test's setup in order: the native mapping, then the pty pair, then the scale's
    ''' write end, then a string table that sends id 3568 to this instance's INI file. The thirty
    ''' "/.." segments lift a start-up folder up to thirty levels deep to the root, since ".." at
    ''' the root stays there.
    ''' </summary>
    Public Sub New()
        If Not ptyReady Then
            ' libc's abs has no side effects, which is what lets it stand in for set_signal as the
            ' no-op.
            mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", "set_signal", "libc.so.6", "abs")
            ' With Nothing as both function names, this entry maps the library as a whole, so
            ' every other MonoPosixHelper function still resolves to the real library file.
            mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", Nothing, "libMonoPosixHelper.so", Nothing)
            ptyReady = True
        End If
        ' With -d -d, socat reports on standard error the path of each pty it creates. raw and
        ' echo=0 keep the line discipline from echoing or rewriting bytes, so the dialog gets
        ' exactly what Send writes.
        socat = Process.Start(New ProcessStartInfo("socat", "-d -d pty,raw,echo=0 pty,raw,echo=0") With {.UseShellExecute = False, .RedirectStandardError = True})
        Dim ptys As New List(Of String)
        ' ReadLine blocks until socat logs a line; other log lines are passed over until two paths
        ' are collected.
        Do While ptys.Count < 2
            Dim line As String = socat.StandardError.ReadLine()
            ' Adding 7 skips the seven characters of "PTY is ", so "... N PTY is /dev/pts/5"
            ' yields "/dev/pts/5".
            If line.Contains("PTY is ") Then ptys.Add(line.Substring(line.IndexOf("PTY is ") + 7).Trim())
        Loop
        ' The first pty becomes the serial port the program opens. The second is the scale's side,
        ' opened write-only, and bytes written to it come out of the first.
        portName = ptys(0)
        scale = New IO.FileStream(ptys(1), IO.FileMode.Open, IO.FileAccess.Write)
        ' The INI name is joined to the start-up folder, so it climbs to the root and down to the temp file.
        ' The type tags are the data tests' own: LocalStorage, used first here, builds record tables that keep them.
        TestStrings.UseTable(New Dictionary(Of Integer, String) From {
            {3568, String.Concat(Enumerable.Repeat("/..", 30)) & ini}, {3594, "scale"}, {3620, "auto"}, {3634, "port"},
            {3654, "baud"}, {3670, "databits"}, {3690, "stopbits"}, {3714, "parity"},
            {3118, "1"}, {3744, "0"}, {3738, "."}, {62346, "timeout"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"}, {9588, "int"}, {9598, "blob"}})
    End Sub

    ''' <summary>
    ''' Closes the scale's end, kills socat, which takes both pty paths with it, and deletes this
    ''' instance's INI file. File.Delete does not throw when a test never wrote the file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        scale.Dispose()
        socat.Kill()
        socat.Dispose()
        IO.File.Delete(ini)
    End Sub

    ''' <summary>
    ''' Flushes after each write so the bytes are in the pty before the caller starts pumping. The
    ''' frames here are plain ASCII, so the encoding replaces no character.
    ''' </summary>
    Private Sub Send(ByVal frame As String)
        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(frame)
        scale.Write(bytes, 0, bytes.Length)
        scale.Flush()
    End Sub

    ''' <summary>
    ''' Shown without a modal loop so the test keeps control; the assertions made right after it
    ''' returns show that the INI settings are already on the port by then.
    ''' </summary>
    Private Function OpenDialog() As SerialTerminal.TerminalForm
        Dim form As New SerialTerminal.TerminalForm()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub DialogOpensThePortFromTheIniAndParsesTheWeightTheScaleSends()
        ' Values are stored as text: parity 2 and stopbits 2 must come back as Parity.Even and
        ' StopBits.Two, whose enum values are 2, and auto 1 as RadioButton1 checked.
        For Each pair As String() In {({"port", portName}), ({"baud", "4800"}), ({"databits", "7"}), ({"stopbits", "2"}), ({"parity", "2"}), ({"auto", "1"})}
            ' The path is the start-up folder joined to the text that id 3568 has in the table,
            ' which resolves to this instance's INI file.
            App.Ini.IniFile.fcr(Application.StartupPath & Resources2.ResourceStrings.zuo(3568), "scale", pair(0), pair(1))
        Next
        Using form As SerialTerminal.TerminalForm = OpenDialog()
            ' Comparing one array against another reports every setting in a single failure
            ' message.
            Assert.Equal(New Object() {portName, 4800, 7, IO.Ports.StopBits.Two, IO.Ports.Parity.Even, True},
                         New Object() {form.SerialPort1.PortName, form.SerialPort1.BaudRate, form.SerialPort1.DataBits, form.SerialPort1.StopBits, form.SerialPort1.Parity, form.RadioButton1.Checked})

            ' Button3 starts a read, and the frame goes out only after it, since a frame that
            ' arrives with no read pending is dropped, as the third test shows.
            form.Button3.PerformClick()
            Send("=00.5210=00.5210")
            ' Any text in receivebytes ends the wait; after 5 s the assertions below report
            ' whatever is there.
            PumpUntil(Function() form.receivebytes.Text <> "")

            Assert.Equal("125", form.receivebytes.Text)
            Assert.Equal("=00.5210=00.5210", form.receivebox.Text)
            ' The weight is also kept in LocalStorage.DefaultSetting, the value the main-window
            ' test watches.
            Assert.Equal("125", AppStorage.LocalStorage.DefaultSetting)
            ' Closed explicitly so the form's closing path runs before Using disposes it and
            ' Dispose kills socat.
            form.Close()
        End Using
    End Sub

    ' The main window opens the scale named in the INI file at load and keeps the weight it sends.
    <Fact>
    Public Sub MainWindowOpensTheScaleFromTheIniAndKeepsItsWeight()
        For Each pair As String() In {({"port", portName}), ({"baud", "9600"}), ({"databits", "8"}), ({"stopbits", "1"}), ({"parity", "0"}), ({"auto", "1"})}
            App.Ini.IniFile.fcr(Application.StartupPath & Resources2.ResourceStrings.zuo(3568), "scale", pair(0), pair(1))
        Next
        ' A fresh account and a weight of "0" give the main window a known start, so reaching
        ' "125" can only come from the frames sent below.
        AppStorage.LocalStorage.Options = New StoreManagement.UserAccount()
        AppStorage.LocalStorage.DefaultSetting = "0"
        Using main As Form = d.AppContext.Current.BSForm
            main.Show()
            ' done resends the frame on every round because the port opens during the window's
            ' load, at some moment after Show, and a frame sent before a read is pending is lost.
            ' The loop stops once the stored weight reads "125".
            PumpUntil(Function()
                          Send("=00.5210=00.5210")
                          Return CStr(AppStorage.LocalStorage.DefaultSetting) = "125"
                      End Function)
            Assert.Equal("125", AppStorage.LocalStorage.DefaultSetting)
        End Using
    End Sub

    <Fact>
    Public Sub FrameSentWhileNoReadIsPendingIsDroppedAndAFrameWithoutAWeightGivesTheFallback()
        ' Only port and baud are written, into a fresh INI file, so the other settings are
        ' whatever the dialog uses when the file lacks them.
        App.Ini.IniFile.fcr(Application.StartupPath & Resources2.ResourceStrings.zuo(3568), "scale", "port", portName)
        App.Ini.IniFile.fcr(Application.StartupPath & Resources2.ResourceStrings.zuo(3568), "scale", "baud", "9600")
        ' A known weight lets the last assertion show that a frame without a weight leaves it
        ' untouched.
        AppStorage.LocalStorage.DefaultSetting = "7"
        Using form As SerialTerminal.TerminalForm = OpenDialog()
            ' No frame is sent for this read, so it ends with "timeout", the text that id 62346
            ' maps to.
            form.Button3.PerformClick()
            PumpUntil(Function() form.receivebytes.Text <> "")
            Assert.Equal("timeout", form.receivebytes.Text)

            ' Sent after that read has ended and before the next one starts; the 400 ms pump gives
            ' the dialog time to receive and drop it.
            Send("=00.5210")
            PumpUntil(Function() False, 400)
            form.Button3.PerformClick()
            Send("=0.5210")
            ' receivebytes already holds "timeout", so the wait is on receivebox instead.
            PumpUntil(Function() form.receivebox.Text <> "")

            ' receivebox holds only the second frame, which proves the first was dropped. "0" in
            ' receivebytes with DefaultSetting still "7" is the fallback: no weight was parsed and
            ' nothing was stored.
            Assert.Equal(New Object() {"=0.5210", "0", "7"}, New Object() {form.receivebox.Text, form.receivebytes.Text, AppStorage.LocalStorage.DefaultSetting})
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DialogSavesItsSettingsToTheIni()
        ' No INI settings are written first; the fields are filled by hand and Button2 saves them.
        Using form As SerialTerminal.TerminalForm = OpenDialog()
            form.portnamebox.Text = "/dev/ttyUSB0"
            form.baudratebox.Text = "2400"
            form.ComboBox1.Text = "8"
            form.ComboBox2.Text = "1"
            form.ComboBox3.Text = "0"
            ' With RadioButton2 checked, auto is expected to be saved as "0".
            form.RadioButton2.Checked = True

            form.Button2.PerformClick()
            form.Close()
        End Using

        ' Read back with "-" as the default, so a key the dialog did not write shows as "-" rather
        ' than an empty string. Select is lazy and runs at ToArray, after the form has closed.
        Dim saved = {"port", "baud", "databits", "stopbits", "parity", "auto"}.Select(Function(key) App.Ini.IniFile.fcq(Application.StartupPath & Resources2.ResourceStrings.zuo(3568), "scale", key, "-"))
        Assert.Equal({"/dev/ttyUSB0", "2400", "8", "1", "0", "0"}, saved.ToArray())
    End Sub
End Class

''' <summary>
''' Each test starts the sync server's form listening on port 5545 and connects one TcpClient that
''' plays a handheld terminal. Requests are "|"-separated texts led by a numeric code. Each test
''' checks the replies and the rows left in MariaDB tables that the constructor recreates.
''' </summary>
Public Class TerminalServerTests
    Implements IDisposable

    ''' <summary>
    ''' Stored under id 30592 and used in Prepare to encrypt the connection values, so the program
    ''' can decrypt them with the same key.
    ''' </summary>
    Private Const Key As String = "test-key"
    Private db As MySqlConnection
    Private server As SocketSync.SyncForm
    Private terminal As TcpClient

    ' Structural fragments and type tags as the data tests have them; the SQL of each call is the test's own.
    Private Shared Function Texts() As Dictionary(Of Integer, String)
        ' Returns a new dictionary on each call, so Prepare can add entries to its copy without
        ' touching the table the constructor has already installed.
        Return New Dictionary(Of Integer, String) From {
            {30592, Key}, {9302, ","}, {9308, "select "}, {9518, "@"}, {9566, ") values ("}, {3112, ")"}, {7008, "'"},
            {8612, "' and 操作网点代码='"}, {9606, "=@"}, {9660, " where 单号='"}, {6256, "yyyy-MM-dd"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"}, {9588, "int"}, {9598, "blob"},
            {62984, "|"}, {62906, "listening"}, {63012, "login "}, {63198, "|ok"}, {63214, "|password"}, {63170, "|branch"}, {63150, "|store"}, {61660, "admin"},
            {856, "到件"}, {914, "派件"}, {972, "签收"}, {52376, "已签收"},
            {60676, "select 1 from dev_staff where 工号='"}, {60740, "' and 密码='"}, {60862, " from dev_staff where 工号='"},
            {5306, "序号"}, {17724, "网点代码"}, {54784, "网点名称"}, {53774, "省份"}, {55784, "地址"}, {55792, "负责人"}, {55802, "联系电话"}, {55814, "启用"}, {54772, "单号位数"},
            {55822, "WangDianDaiMa"}, {54824, "WangDianMingCheng"}, {53790, "ShengFen"}, {55852, "DiZhi"}, {55866, "FuZeRen"}, {55884, "LianXiDianHua"}, {55914, "QiYong"}, {54796, "DanHaoWeiShu"},
            {16552, "工号"}, {10476, "姓名"}, {34644, "派费"}, {616, "派费脚本"}, {57400, "派件区域"},
            {57412, "GongHao"}, {57430, "XingMing"}, {40568, "DispatchAmount"}, {57450, "DispatchTemplate"}, {57480, "PaiJianQuYu"},
            {5314, "单号"}, {33594, "下车日期"}, {5334, "重量"}, {5342, "代收金额"}, {5354, "到付金额"}, {5430, "上一网点代码"}, {5446, "上一网点名称"},
            {5462, "操作网点代码"}, {5478, "操作网点名称"}, {5522, "操作员工号"}, {5536, "操作员姓名"}, {5550, "操作电脑IP"},
            {5580, "BillNumber"}, {47264, "DropOffDate"}, {5622, "ZhongLiang"}, {5646, "DaiShouJinE"}, {5672, "CashOnArrivalAmount"}, {5852, "ShangYiWangDianDaiMa"},
            {5896, "ShangYiWangDianMingCheng"}, {5948, "CaoZuoWangDianDaiMa"}, {5990, "CaoZuoWangDianMingCheng"}, {6110, "CaoZuoYuanGongHao"}, {6148, "CaoZuoYuanXingMing"}, {6188, "CaoZuoDianNaoIP"},
            {5566, "SequenceNumber"},
            {56816, "select 网点名称 from dev_shop order by 序号"}, {57072, " from dev_shop where 网点名称='"},
            {58572, "select 工号 from dev_dispatch order by 序号"}, {58740, " from dev_dispatch where 工号='"}, {58786, " from dev_dispatch where 工号='"},
            {48890, "select 1 from dev_waybill where 单号='"}, {48954, " from dev_waybill where 单号='"}, {49002, "insert into dev_waybill ("}, {49040, "update dev_waybill set "},
            {42528, "select 1 from dev_delivery where 单号='"}, {42592, " from dev_delivery where 单号='"}, {42640, "insert into dev_delivery ("}, {42678, "update dev_delivery set "},
            {44962, "select 1 from dev_receipt where 单号='"}, {45074, "insert into dev_receipt ("}, {51356, "insert into dev_scan ("}}
    End Function

    ' A table for each record class the server writes or reads, with the columns the class's own tables name.
    Private Sub Recreate(ByVal table As String, ByVal columns() As String, ByVal tags() As String)
        ' Columns and tags are paired by index, and every tag must be one of these four keys or
        ' the lookup throws KeyNotFoundException.
        Dim types As New Dictionary(Of String, String) From {{"int0", "int auto_increment primary key"}, {"varchar", "varchar(40)"}, {"datetime", "datetime"}, {"decimal", "decimal(10,2)"}}
        ' For columns {序号, 单号} with tags {int0, varchar}, the list is "序号 int auto_increment
        ' primary key,单号 varchar(40)".
        Dim list As String = String.Join(",", columns.Select(Function(c, i) c & " " & types(tags(i))))
        ' Dropping first leaves each test with empty tables, whatever the previous one wrote.
        Run("drop table if exists " & table, "create table " & table & " (" & list & ")")
    End Sub

    ''' <summary>
    ''' Runs the statements in order on the shared connection; an exception from one stops the rest.
    ''' </summary>
    Private Sub Run(ByVal ParamArray statements() As String)
        For Each sql As String In statements
            Using command As New MySqlCommand(sql, db)
                command.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Each row becomes its values joined by "|", e.g. ("BILL01", "到件") gives "BILL01|到件".
    ''' Convert.ToString turns a NULL column into an empty string.
    ''' </summary>
    Private Function Rows(ByVal sql As String) As String()
        Dim found As New List(Of String)
        Using command As New MySqlCommand(sql, db), reader As MySqlDataReader = command.ExecuteReader()
            Do While reader.Read()
                found.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader.GetValue(i)))))
            Loop
        End Using
        Return found.ToArray()
    End Function

    ' Mono builds a class's shared tables as soon as a method that names it is compiled, so what
    ' reads the program's tables runs in Prepare, after the string table is in place.
    Public Sub New()
        TestStrings.UseTable(Texts())
        Prepare()
    End Sub

    Private Sub Prepare()
        Dim entries As Dictionary(Of Integer, String) = Texts()
        ' The five connection parts, in the order of their ids; they match the connection string
        ' below, so the program and the test reach the same database.
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        For i As Integer = 0 To 4
            entries(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        ' Reinstalls the table, now with the encrypted entries added.
        TestStrings.UseTable(entries)
        db = New MySqlConnection("server=127.0.0.1;port=3306;database=apptest;uid=apptest;pwd=apptest;charset=utf8mb4")
        db.Open()
        ' Each record class supplies the column names and type tags of its table, so the tables
        ' match what the program's SQL fragments name.
        Recreate("dev_staff", StoreManagement.UserAccount.LabelTable, StoreManagement.UserAccount.LabelTableC)
        Recreate("dev_shop", App.Shops.ShopInfo.PrimaryLabels, App.Shops.ShopInfo.TertiaryLabels)
        Recreate("dev_dispatch", Dispatch2.DispatchRecord.StaticTableA, Dispatch2.DispatchRecord.StaticTableC)
        Recreate("dev_waybill", Logistics.Waybill.WaybillRecord.StringTableA, Logistics.Waybill.WaybillRecord.StringTableC)
        Recreate("dev_delivery", App.Sales.Records.DeliveryRecord.LabelTableOne, App.Sales.Records.DeliveryRecord.LabelTableThree)
        Recreate("dev_scan", Logistics.ParcelScanRecord.PrimaryTexts, Logistics.ParcelScanRecord.TertiaryTexts)
        Recreate("dev_receipt", Dispatch.Waybill2.TextTableA, Dispatch.Waybill2.TextTableC)
        ' Staff T01 with password pw at outlet W1 is the one valid login. The shop names give the
        ' station list, and couriers C1 and Y7, with their names and phones, feed the dispatch
        ' lookups.
        Run("insert into dev_staff values (1,'T01','赵一','pw','','W1','','1','2030-01-01','2030-01-01','','')",
            "insert into dev_shop (网点代码,网点名称) values ('S1','北站'),('S2','南站')",
            "insert into dev_dispatch values (1,'C1','张三',1,'','111','','1','W1'),(2,'Y7','王五',1,'','555','','1','W1')")

        ' The operator's account: its outlet, outlet name, worker number and name reappear in the
        ' rows the server writes.
        AppStorage.LocalStorage.Options = New StoreManagement.UserAccount With {.WangDianDaiMa = "W1", .Memo = "本站", .GongHao = "C1", .XingMing = "李四"}
        AppStorage.LocalStorage.ProductKey = "6"
        ' Reappears as 操作电脑IP in the waybill row.
        AppStorage.LocalStorage.KeyText = "10.0.0.1"
        ' Its date part is the date that the waybill and delivery rows carry.
        AppStorage.LocalStorage.FirstRunTime = #2024-05-06 10:20:30#
        server = New SocketSync.SyncForm()
        server.Show()
        ' Connecting before the log says "listening" and Timer2 runs could find no listener on the
        ' port.
        PumpUntil(Function() server.MyTextBox1.Text.Contains("listening") AndAlso server.Timer2.Enabled)
        terminal = New TcpClient("127.0.0.1", 5545)
    End Sub

    ' Closing asks for confirmation; the test answers it as the user would.
    Private Sub CloseServer()
        ' Lets Dispose call it again after a test has already closed the server.
        If server.IsDisposed Then Return
        ' Close raises a modal confirmation. The timer ticks inside that modal loop every 50 ms
        ' and sets OK on any open ConfirmationDialog, which ends the loop. The timer is disposed
        ' once Close returns.
        Using answer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler answer.Tick, Sub() Application.OpenForms.OfType(Of App.Dialogs2.ConfirmationDialog)().ToList().ForEach(Sub(d) d.DialogResult = DialogResult.OK)
            server.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The terminal is closed before the server, and the database connection last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        terminal.Close()
        CloseServer()
        server.Dispose()
        db.Dispose()
        ' The server drops, unclosed, the socket of a terminal that hung up; collecting it frees port 5545 for the next test.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Returns only the bytes available when the first ones arrive, with no framing. If nothing
    ''' comes before the timeout, Available is 0 and reply is declared with upper bound -1, an empty
    ''' array, so the result is "".
    ''' </summary>
    Private Function Ask(ByVal message As String, Optional ByVal milliseconds As Integer = 5000) As String
        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(message)
        terminal.GetStream().Write(bytes, 0, bytes.Length)
        PumpUntil(Function() terminal.Available > 0, milliseconds)
        Dim reply(terminal.Available - 1) As Byte
        If reply.Length > 0 Then terminal.GetStream().Read(reply, 0, reply.Length)
        Return Text.Encoding.UTF8.GetString(reply)
    End Function

    <Fact>
    Public Sub LoginChecksStoreAndPassword()
        ' Code 1001 logs in with user, password and outlet. 1002 accepts, 1003 rejects the
        ' password, and 1004 rejects a different outlet, W9 here.
        Assert.Equal("1002|ok", Ask("1001|T01|pw|W1"))
        Assert.Equal("1003|password", Ask("1001|T01|bad|W1"))
        Assert.Equal("1004|store", Ask("1001|T01|pw|W9"))
    End Sub

    <Fact>
    Public Sub ListRequestsSendStationsAndCouriers()
        ' 1005 asks for stations and 1007 for couriers; both come back in 序号 order, as the queries
        ' in Texts sort them.
        Assert.Equal("1006|北站|南站", Ask("1005"))
        Assert.Equal("1008|C1|Y7", Ask("1007"))
    End Sub

    <Fact>
    Public Sub ArrivalWritesTheWaybillOnceAndItsScan()
        ' Before the terminal logs in, its drop-off is not answered and writes nothing.
        Assert.Equal("", Ask("1014|C1|BILL01|上站", 500))
        Assert.Equal("1002|ok", Ask("1001|T01|pw|W1"))
        ' Repeating the same bill still gets 1016, but the table keeps one waybill row while each
        ' call adds a scan. BAD gets 1017 and adds neither row.
        Assert.Equal("1015|1016|BILL01", Ask("1014|C1|BILL01|上站"))
        Assert.Equal("1015|1016|BILL01", Ask("1014|C1|BILL01|上站"))
        Assert.Equal("1015|1017|BAD", Ask("1014|C1|BAD|上站"))

        ' The operator name here is courier C1's name from dev_dispatch, not the name in Options.
        Assert.Equal({"BILL01|2024-05-06|上站|W1|本站|张三|10.0.0.1"},
                     Rows("select 单号, date_format(下车日期,'%Y-%m-%d'), 上一网点名称, 操作网点代码, 操作网点名称, 操作员姓名, 操作电脑IP from dev_waybill"))
        Assert.Equal({"BILL01|到件|张三|W1", "BILL01|到件|张三|W1"}, Rows("select DanHao, CaoZuoLeiXing, CaoZuoYuanXingMing, CaoZuoWangDianDaiMa from dev_scan"))
    End Sub

    <Fact>
    Public Sub DispatchThenSignOffWriteTheirRowsAndScans()
        Assert.Equal("1002|ok", Ask("1001|T01|pw|W1"))
        ' 1019 hands BILL02 from C1 to courier Y7, and 1023 signs it off for the receiver named
        ' last. A second sign-off gets 1027, and a bill never dispatched gets 1029.
        Assert.Equal("1020|1021|BILL02", Ask("1019|C1|Y7|BILL02"))
        Assert.Equal("1024|1025|BILL02", Ask("1023|C1|BILL02|赵六"))
        Assert.Equal("1024|1027|BILL02", Ask("1023|C1|BILL02|赵六"))
        Assert.Equal("1024|1029|BILL09", Ask("1023|C1|BILL09|赵六"))

        ' The delivery row takes Y7's name and phone from dev_dispatch and the operator fields
        ' from Options.
        Assert.Equal({"BILL02|2024-05-06|Y7|王五|555|W1|C1|李四"},
                     Rows("select 单号, date_format(排件日期,'%Y-%m-%d'), 业务员工号, 业务员姓名, 业务员电话, 操作网点代码, 操作员工号, 操作员姓名 from dev_delivery"))
        Assert.Equal({"BILL02|赵六|W1"}, Rows("select 单号, 签收人, 操作网点代码 from dev_receipt"))
        ' Both scans carry courier Y7, in the order XuHao gives them.
        Assert.Equal({"BILL02|派件|Y7", "BILL02|签收|Y7"}, Rows("select DanHao, CaoZuoLeiXing, YeWuYuanGongHao from dev_scan order by XuHao"))
    End Sub

    <Fact>
    Public Sub ShortOrUnknownMessagesAreRefusedAndTheServerGoesOn()
        ' A login without user, password and outlet is refused as another outlet's, and logged.
        Assert.Equal("1004|store", Ask("1001"))
        Assert.Contains("login ", server.MyTextBox1.Text)
        Assert.Equal("1002|ok", Ask("1001|T01|pw|W1"))
        ' A dispatch or sign-off missing a part gets 1022 or 1026 with an empty bill, and a
        ' sign-off for BAD gets 1026 with the bill; none of them writes a delivery row.
        Assert.Equal("1020|1022|", Ask("1019|C1|BILL02"))
        Assert.Equal("1024|1026|", Ask("1023|C1|BILL02"))
        Assert.Equal("1024|1026|BAD", Ask("1023|C1|BAD|赵六"))
        ' Text without a known code gets no reply within 500 ms, and the next request is still
        ' answered.
        Assert.Equal("", Ask("hello", 500))
        Assert.Equal("1006|北站|南站", Ask("1005"))
        Assert.Empty(Rows("select * from dev_delivery"))
    End Sub

    <Fact>
    Public Sub ClosingTheServerEndsItsTerminalsConnections()
        Assert.Equal("1002|ok", Ask("1001|T01|pw|W1"))
        CloseServer()
        ' A Read that gets neither data nor a close within 5 s throws instead of hanging the test;
        ' a return of 0 means the server closed the connection.
        terminal.ReceiveTimeout = 5000
        Assert.Equal(0, terminal.GetStream().Read(New Byte(0) {}, 0, 1))
    End Sub
End Class
