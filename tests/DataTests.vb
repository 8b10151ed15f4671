Imports MySql.Data.MySqlClient
Imports App.Sales.Connections
Imports App.Sales.Records

' The data layer: INI file, settings cipher, connection modes, query results, label tables, and
' the calls the forms make, against MariaDB (database apptest) through the program's own
' DatabaseConnector. Every text the program reads by id comes from the test's own table below.
Public Class DataTests
    ''' <summary>
    ''' Stored in the string table under id 30592 and also used as the key that encrypts the five
    ''' connection settings, so the two must stay equal.
    ''' </summary>
    Private Const Key As String = "test-key"

    ' Structural fragments, type tags and the SQL of the calls tested (the test's own text).
    Private Shared Function Texts() As Dictionary(Of Integer, String)
        ' These ids map to the exact fragments the data-access code joins into SQL. A missing or
        ' changed entry changes the statements sent to the server.
        Return New Dictionary(Of Integer, String) From {
            {30592, Key}, {9302, ","}, {9308, "select "}, {9518, "@"}, {9566, ") values ("}, {3112, ")"},
            {7008, "'"}, {7014, "t"}, {6256, "yyyy-MM-dd"}, {6990, "' and '"}, {8612, "' and 操作网点代码='"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"}, {9588, "int"}, {9598, "blob"},
            {42640, "insert into data_delivery ("},
            {42592, " from data_delivery where 单号='"},
            {42528, "select 1 from data_delivery where 单号='"},
            {42122, "select distinct 业务员工号 from data_delivery where 排件日期 between '"},
            {42230, "select count(*), ifnull(sum(代收金额), 0) from data_delivery where 业务员工号='"},
            {9918, "' and 排件日期 between '"},
            {42720, "delete from data_delivery where 单号='"},
            {59632, "insert into data_staff (工号,姓名,密码,管理员,所属王店,权限,启用,电脑端有效日期,移动端有效日期) values (@a,@b,@c,@d,@e,@f,@g,@h,@i)"},
            {58096, "@a"}, {58106, "@b"}, {59832, "@c"}, {59842, "@d"}, {56510, "@e"}, {59854, "@f"}, {56560, "@g"}, {59864, "@h"}, {59876, "@i"},
            {60676, "select 1 from data_staff where 工号='"}, {60740, "' and 密码='"},
            {60862, " from data_staff where 工号='"},
            {49572, "select 1 from data_scan where 单号='"},
            {49636, "select 1,单号,now(),'',0,0,0,'',签收人,'','','','','','','','','','','','','' from data_scan where 单号='"}}
    End Function

    ' The connector's five settings (ids 32134...) hold cipher text made with the program's cipher.
    Private Shared Sub UseDatabaseTable()
        ' The table is installed before Encrypt is called, as SettingsCipherRoundTrips also does.
        Dim entries As Dictionary(Of Integer, String) = Texts()
        UseTable(entries)
        ' Paired by position with the ids below: server, port, then three values that are all
        ' apptest.
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        Dim ids() As Integer = {32134, 32554, 32686, 32850, 33046}
        For i As Integer = 0 To 4
            entries(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        ' DeliveryRecord reads its type tags once; a table used before this one keeps its tags.
        entries(6230) = DeliveryRecord.LabelTableThree(1)
        entries(6238) = DeliveryRecord.LabelTableThree(2)
        entries(6246) = DeliveryRecord.LabelTableThree(3)
        UseTable(entries)
    End Sub

    ''' <summary>
    ''' Creates, configures and opens a connector for one mode, failing the test if it does not
    ''' open. The caller closes it.
    ''' </summary>
    Private Shared Function Open(ByVal mode As cw.ln.LoadMode) As DatabaseConnector
        Dim connector As New DatabaseConnector(mode)
        connector.Configure()
        Assert.True(connector.TryOpen())
        Return connector
    End Function

    ''' <summary>
    ''' Drops and recreates the table, so each test starts with an empty table whatever earlier runs
    ''' left.
    ''' </summary>
    Private Shared Sub Recreate(ByVal connection As MySqlConnection, ByVal table As String, ByVal columns As String)
        For Each sql As String In {"drop table if exists " & table, "create table " & table & " (" & columns & ")"}
            Using command As New MySqlCommand(sql, connection)
                command.ExecuteNonQuery()
            End Using
        Next
    End Sub

    <Fact>
    Public Sub IniFileWritesAndReadsBackInPlace()
        ' A fresh GUID in the name keeps each run's file apart from any other.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "data-test-" & Guid.NewGuid().ToString("N") & ".ini")
        App.Ini.IniFile.fcr(file, "Port", "Name", "COM1")
        App.Ini.IniFile.WriteValue(file, "Other", "Name", "x")
        ' Section and key in lower case overwrite the Port/Name value written first. The reads
        ' below show the match ignores case and that the value is replaced where it stands.
        App.Ini.IniFile.fcr(file, "port", "name", "COM3")
        App.Ini.IniFile.fcr(file, "Port", "Baud", "9600")
        Assert.Equal("COM3", App.Ini.IniFile.fcq(file, "Port", "Name", ""))
        Assert.Equal("9600", App.Ini.IniFile.ReadValue(file, "PORT", "Baud", ""))
        Assert.Equal("x", App.Ini.IniFile.fcq(file, "Other", "Name", ""))
        Assert.Equal("none", App.Ini.IniFile.fcq(file, "Port", "Missing", "none"))
        ' The line count checks that the rewrite of Name added no extra line.
        Assert.Equal(5, IO.File.ReadAllLines(file).Length)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SettingsCipherRoundTrips()
        UseTable(Texts())
        ' CJK text mixed with ASCII and a space checks that non-ASCII text survives the round
        ' trip.
        Dim secret As String = AppStorage.LocalStorage.Encrypt("密码 pw1", Key)
        Assert.NotEqual("密码 pw1", secret)
        Assert.Equal("密码 pw1", AppStorage.LocalStorage.Decrypt(secret, Key))
        ' A second decryption gives the same text, so Decrypt keeps no state between calls.
        Assert.Equal("密码 pw1", AppStorage.LocalStorage.Decrypt(secret, Key))
        ' Empty cipher text gives an empty string and does not throw.
        Assert.Equal("", AppStorage.LocalStorage.Decrypt("", Key))
    End Sub

    <Fact>
    Public Sub QueryResultShowsCountAndTotalsUnderEveryName()
        Dim result As New ap.QueryResult()
        result.Count = 3
        result.Total = 2.5
        ' fzb holds its own value, so setting it leaves the Total names at 2.5.
        result.fzb = 1.5
        Assert.Equal(New Integer() {3, 3, 3, 3}, New Integer() {result.fyw, result.RecordCount, result.TotalCount, result.Count})
        Assert.Equal(New Double() {2.5, 2.5, 2.5, 2.5}, New Double() {result.fza, result.TotalAmount, result.TotalValue, result.Total})
        ' A value set through one name is read back through the field-style names too.
        result.RecordCount = 7
        result.TotalValue = 9
        Assert.Equal(7, result.fyw)
        Assert.Equal(9, result.fza)
    End Sub

    <Fact>
    Public Sub FilledLabelTablesNameColumnsAndProperties()
        ' Each row holds a record type and then its three tables. The second table must name
        ' properties of that type, and all three must have the same length.
        Dim tables = New Object()() {
            New Object() {GetType(StoreManagement.UserAccount), StoreManagement.UserAccount.LabelTable, StoreManagement.UserAccount.LabelTableB, StoreManagement.UserAccount.LabelTableC},
            New Object() {GetType(DeliveryRecord), DeliveryRecord.LabelTableOne, DeliveryRecord.LabelTableTwo, DeliveryRecord.LabelTableThree},
            New Object() {GetType(Dispatch.Waybill2), Dispatch.Waybill2.TextTableA, Dispatch.Waybill2.TextTableB, Dispatch.Waybill2.TextTableC},
            New Object() {GetType(Settlement.SettlementRecord), Settlement.SettlementRecord.LookupTableA, Settlement.SettlementRecord.LookupTableB, Settlement.SettlementRecord.LookupTableC},
            New Object() {GetType(Logistics.ParcelScanRecord), Logistics.ParcelScanRecord.PrimaryTexts, Logistics.ParcelScanRecord.SecondaryTexts, Logistics.ParcelScanRecord.TertiaryTexts}}
        For Each t As Object() In tables
            Dim columns() As String = t(1), names() As String = t(2)
            Assert.Equal(names.Length, columns.Length)
            Assert.Equal(names.Length, CType(t(3), String()).Length)
            For i As Integer = 0 To names.Length - 1
                ' The failure message names the type and the property, so a broken entry can be
                ' found.
                Assert.True(columns(i) <> "" AndAlso CType(t(0), Type).GetProperty(names(i)) IsNot Nothing, CType(t(0), Type).Name & "." & names(i))
            Next
        Next
    End Sub

    <Fact>
    Public Sub EveryConnectionModeSelectsMySql()
        UseDatabaseTable()
        ' Every member of cw.ln.LoadMode, plus members of the other LoadMode enums, which are
        ' converted to cw.ln.LoadMode by their numeric values.
        Dim modes As New List(Of cw.ln.LoadMode)([Enum].GetValues(GetType(cw.ln.LoadMode)).Cast(Of cw.ln.LoadMode)())
        modes.AddRange({cw.ConnectionOptions.LoadMode.Server, cw.ConnectionSettings.LoadMode.Remote, ConnectionConfig.LoadMode.Server,
                        ConnectionConfig.ConnectionOptions.LoadMode.Network, ConnectionInfo.LoadMode.Remote,
                        DataAccess.ConnectionProfile.LoadMode.Network, App.LoadMode.Standard, App.LoadMode.已发邮件})
        For Each mode As cw.ln.LoadMode In modes
            Dim connector As DatabaseConnector = Open(mode)
            Assert.Equal(ConnectionState.Open, connector.GetMySqlConnection().State)
            Assert.True(connector.TryClose())
        Next
    End Sub

    <Fact>
    Public Sub ABraceInAConnectionSettingIsSentAsTyped()
        Dim link As New App.Data.MySql.MySqlDatabase()
        ' With braces around the real password the login must fail, which shows the braces reach
        ' the server as part of the password.
        link.ConfigureConnection("127.0.0.1", "3306", "apptest", "apptest", "{apptest}")
        Assert.False(link.TryOpenConnection())
    End Sub

    <Fact>
    Public Sub ScanFormsSaveFindListSumAndDeleteDeliveryRecords()
        UseDatabaseTable()
        Dim connector As DatabaseConnector = Open(cw.ln.LoadMode.MySql)
        Dim conn As MySqlConnection = connector.GetMySqlConnection()
        ' The column names match those that the SQL fragments in Texts refer to.
        Recreate(conn, "data_delivery", "序号 int auto_increment primary key, 单号 varchar(30), 排件日期 datetime, 重量 decimal(10,2), 代收金额 decimal(10,2), 到付金额 decimal(10,2), 派费 decimal(10,2), 上一网点代码 varchar(20), 上一网点名称 varchar(20), 操作网点代码 varchar(20), 操作网点名称 varchar(20), 业务员工号 varchar(20), 业务员姓名 varchar(20), 业务员电话 varchar(20), 操作员工号 varchar(20), 操作员姓名 varchar(20), 操作电脑IP varchar(20)")
        For Each number As String In {"A1", "A2"}
            Dim record As New DeliveryRecord With {.WaybillNumber = number, .PaiJianRiQi = #2024-05-06 10:00:00#, .ZhongLiang = 1.5D, .DaiShouJinE = 20D,
                .FreightCollectAmount = 3D, .DeliveryFee = 1D, .ShangYiWangDianDaiMa = "S0", .ShangYiWangDianMingCheng = "上站", .CaoZuoWangDianDaiMa = "W1",
                .CaoZuoWangDianMingCheng = "本站", .YeWuYuanGongHao = "Y7", .YeWuYuanXingMing = "张三", .YeWuYuanDianHua = "555", .CaoZuoYuanGongHao = "C1",
                .CaoZuoYuanXingMing = "李四", .CaoZuoDianNaoIP = "10.0.0.1"}
            ' Two records are saved, both with agent Y7 at station W1, so the listing and sums
            ' below see two rows.
            Assert.True(DataAccess2.ShipmentDataAccess.BuildParameters(record, conn))
        Next

        Dim found As DeliveryRecord = DataAccess2.ShipmentDataAccess.MapRecord("A2", "W1", conn)
        Assert.Equal(New Object() {"A2", #2024-05-06 10:00:00#, 20D, 3D, "上站", "张三", "10.0.0.1"},
                     New Object() {found.WaybillNumber, found.PaiJianRiQi, found.DaiShouJinE, found.FreightCollectAmount, found.ShangYiWangDianMingCheng, found.YeWuYuanXingMing, found.CaoZuoDianNaoIP})
        Assert.True(DataAccess2.ShipmentDataAccess.ExistsWithParameters("A1", "W1", conn))
        ' The same waybill is not found at station W9, so the station code is part of the match.
        Assert.False(DataAccess2.ShipmentDataAccess.ExistsWithParameters("A1", "W9", conn))

        ' The range covers the 2024-05-06 time of both records.
        Dim start As New DateTimePicker With {.Value = #2024-05-01#}, finish As New DateTimePicker With {.Value = #2024-05-31#}
        Dim codes() As String = Nothing
        Assert.True(DataAccess2.ShipmentDataAccess.ReadCodeList(codes, start, finish, "W1", conn))
        Assert.Equal(New String() {"Y7"}, codes)
        Dim summary As ap.QueryResult = DataAccess2.ShipmentDataAccess.LoadSummaryFromDb("Y7", start, finish, "W1", conn)
        Assert.Equal(2, summary.fyw)
        ' The count is the two records, and the total is their two collection amounts of 20 each,
        ' 40 in all.
        Assert.Equal(40.0, summary.fza)

        Assert.True(DataAccess2.ShipmentDataAccess.HasCondition("A1", "W1", conn))
        ' A1 at W1 no longer exists, so HasCondition deleted the record it reported.
        Assert.False(DataAccess2.ShipmentDataAccess.ExistsWithParameters("A1", "W1", conn))
        connector.TryClose()
    End Sub

    <Fact>
    Public Sub AddedUserLogsIn()
        UseDatabaseTable()
        Dim connector As DatabaseConnector = Open(cw.ln.LoadMode.MySqlCon)
        Dim conn As MySqlConnection = connector.GetMySqlConnection()
        ' The last two columns default to an empty string because the insert does not name them.
        Recreate(conn, "data_staff", "序号 int auto_increment primary key, 工号 varchar(20), 姓名 varchar(20), 密码 varchar(20), 管理员 varchar(20), 所属王店 varchar(20), 权限 varchar(20), 启用 varchar(20), 电脑端有效日期 datetime, 移动端有效日期 datetime, DianNaoDuanID varchar(20) default '', YiDongDuanID varchar(20) default ''")
        ' Nothing in the program opens the shared connection the fixed insert uses; the test does.
        Dim buffer As DatabaseConnector = AppStorage.LocalStorage.SecondaryBuffer
        buffer.Configure()
        Assert.True(buffer.TryOpen())

        Dim account As New StoreManagement.UserAccount With {.GongHao = "T01", .XingMing = "王五", .Password = "pw", .GuanLiYuan = "A9",
            .WangDianDaiMa = "W1", .QuanXian = "all", .QiYong = "yes", .DianNaoDuan = #2024-01-02 03:04:05#, .YiDongDuan = #2024-02-03#}
        ' InsertStaff takes no connection; it goes through the shared connection opened just
        ' above.
        Assert.True(StaffManagement.StaffDataAccess.InsertStaff(account))
        buffer.TryClose()

        ' A wrong password for an existing number must fail the login.
        Assert.False(StaffManagement.StaffDataAccess.ValidateInput("T01", "bad", conn))
        Assert.True(StaffManagement.StaffDataAccess.ValidateInput("T01", "pw", conn))
        Dim loaded As StoreManagement.UserAccount = StaffManagement.StaffDataAccess.LoadStaffRecord("T01", conn)
        ' All nine fields come back as inserted, with the datetimes kept to the second.
        Assert.Equal(New Object() {"T01", "王五", "pw", "A9", "W1", "all", "yes", #2024-01-02 03:04:05#, #2024-02-03#},
                     New Object() {loaded.GongHao, loaded.XingMing, loaded.Password, loaded.GuanLiYuan, loaded.WangDianDaiMa, loaded.QuanXian, loaded.QiYong, loaded.DianNaoDuan, loaded.YiDongDuan})
        connector.TryClose()
    End Sub

    <Fact>
    Public Sub AParcelReadWithoutItsSignerLeavesTheSharedConnectionUsable()
        UseDatabaseTable()
        Dim buffer As DatabaseConnector = AppStorage.LocalStorage.SecondaryBuffer
        buffer.Configure()
        Assert.True(buffer.TryOpen())
        ' The signer column is created nullable, and A1 is inserted with it null.
        Recreate(buffer.GetMySqlConnection(), "data_scan", "单号 varchar(20), 签收人 varchar(20)")
        Using command As New MySqlCommand("insert into data_scan values ('A1', null)", buffer.GetMySqlConnection())
            command.ExecuteNonQuery()
        End Using

        ' Reading A1 fails with an InvalidCastException because its signer is null. The check
        ' after it shows the shared connection still answers a query once that has happened.
        Assert.Throws(Of InvalidCastException)(Function() DeliveryRecords.OrderDataAccess.ReadDeliveryOrder("A1"))
        Assert.True(DeliveryRecords.OrderDataAccess.RecordExists("A1"))
        buffer.TryClose()
    End Sub
End Class
