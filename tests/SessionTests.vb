Imports System.Reflection
Imports MySql.Data.MySqlClient

' The start, the login window and the main window's session, run as the program runs them against
' MariaDB (database apptest). Every text the program reads by id comes from the test's own table.
Public Class SessionTests
    Implements IDisposable
    Private Const Key As String = "test-key"
    ''' <summary>
    ''' The path starts with "/" because it is appended to Application.StartupPath; the process id
    ''' keeps concurrent runs apart, and the same path is given to the program through the table.
    ''' </summary>
    Private Shared ReadOnly Ini As String = "/session-test-" & Process.GetCurrentProcess().Id & ".ini"

    Private Shared Function Texts() As Dictionary(Of Integer, String)
        Dim t As New Dictionary(Of Integer, String) From {
            {30592, Key}, {9302, ","}, {9308, "select "}, {7008, "'"}, {5306, "id"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"},
            {17020, Ini}, {13074, "login"}, {17046, "outlet"}, {16704, "0,A,B,C,D,E,F,G,H,J,K,M,N,P,Q,R,S,T,U,V,W,X,Y,Z,2,3,4,5,6,7,8,9"},
            {16830, "DejaVu Sans"}, {16846, "#FFFFFF"}, {3422, "select now()"},
            {60528, "select 工号 from session_staff where 所属王店='"},
            {60676, "select 1 from session_staff where 工号='"}, {60740, "' and 密码='"},
            {60862, " from session_staff where 工号='"}, {59864, "@h"}, {60374, "@m"},
            {60268, "update session_staff set 电脑端有效日期=@h, DianNaoDuanID=@m where 工号='"},
            {60390, "update session_staff set 电脑端有效日期=@h where 工号='"},
            {3130, "10"}, {3162, "1013"}, {3234, "11"}, {3242, "1110"}, {3254, "1111"}, {3124, "yes"},
            {3092, "time "}, {2688, "user "}, {3106, " ("}, {3112, ")"}, {2746, "outlet "}, {3470, "online"}}
        ' The nine shop column names go under shopIds, and the eight ids in columnIds get
        ' placeholder names, one per shop column after the first: for i = 1, columnIds(0) gets
        ' "c1".
        Dim shop() As String = {"XuHao", "WangDianDaiMa", "WangDianMingCheng", "ShengFen", "DiZhi", "FuZeRen", "LianXiDianHua", "QiYong", "DanHaoWeiShu"}
        Dim shopIds() As Integer = {5566, 55822, 54824, 53790, 55852, 55866, 55884, 55914, 54796}
        Dim columnIds() As Integer = {17724, 54784, 53774, 55784, 55792, 55802, 55814, 54772}
        For i As Integer = 0 To 8
            t(shopIds(i)) = shop(i)
            If i > 0 Then t(columnIds(i - 1)) = "c" & i
        Next
        ' The table is loaded before encrypting, as in the search tests; the cipher entries are
        ' added afterward and are not loaded here, so a caller that needs them must call UseTable
        ' itself, as Prepare does.
        UseTable(t)
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        For i As Integer = 0 To 4
            t(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        Return t
    End Function

    ' One user T01 (password pw) of outlet W1, last seen long ago; the outlet table's columns are
    ' named by ShopInfo's own table (read by reflection: its type initializer runs at first use, after
    ' the table is set), whatever test first filled it.
    Private Shared Sub Prepare(ByVal outletCode As String, Optional ByVal serverTime As String = "select now()")
        Dim t As Dictionary(Of Integer, String) = Texts()
        ' Lets a test fix the server clock by replacing the query stored under this id.
        t(3422) = serverTime
        Dim shopColumns() As String = GetType(App.Shops.ShopInfo).GetField("PrimaryLabels").GetValue(Nothing)
        ' The where clause uses the second label, the column that receives 'W1' in the insert
        ' below.
        t(57176) = " from session_shop where " & shopColumns(1) & "='"
        UseTable(t)
        AppStorage.LocalStorage.Tracker = New Config.ResourceLoader()
        ' Deleting the ini file means an empty outletCode leaves no saved outlet, so the login has
        ' to ask for one.
        IO.File.Delete(Application.StartupPath & Ini)
        If outletCode <> "" Then App.Ini.IniFile.fcr(Application.StartupPath & Ini, "login", "outlet", outletCode)
        ' The staff row T01 has password pw, rights '10,1013' and stamps in 2020. The shop table
        ' types its first label int and the rest varchar(20), and its insert of nine values needs
        ' nine labels.
        Run("drop table if exists session_staff", "drop table if exists session_shop",
            "create table session_staff (序号 int auto_increment primary key, 工号 varchar(20), 姓名 varchar(20), 密码 varchar(20), 管理员 varchar(20), 所属王店 varchar(20), 权限 varchar(20), 启用 varchar(20), 电脑端有效日期 datetime, 移动端有效日期 datetime, DianNaoDuanID varchar(20), YiDongDuanID varchar(20))",
            "insert into session_staff values (null, 'T01', '王五', 'pw', 'yes', 'W1', '10,1013', 'yes', '2020-01-01', '2020-01-01', 'old-pc', '')",
            "create table session_shop (" & String.Join(", ", shopColumns.Select(Function(c, i) c & If(i = 0, " int", " varchar(20)"))) & ")",
            "insert into session_shop values (1, 'W1', '本站', '', '', '', '', '', '')")
    End Sub

    ''' <summary>
    ''' All statements run on one connection through ExecuteScalar, and only the last result is
    ''' returned; a statement without a result set gives Nothing.
    ''' </summary>
    Private Shared Function Run(ParamArray sqls() As String) As Object
        Dim result As Object = Nothing
        Using connection As New MySqlConnection("Server=127.0.0.1;Database=apptest;Uid=apptest;Pwd=apptest;SslMode=None;")
            connection.Open()
            For Each sql As String In sqls
                Using command As New MySqlCommand(sql, connection)
                    result = command.ExecuteScalar()
                End Using
            Next
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Polls done until it holds or the seconds run out, pumping messages, then asserts it, so a
    ''' timeout fails the test at this point.
    ''' </summary>
    Private Shared Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done())
    End Sub

    ' The login window as the start creates it (My.MyApplication.OnCreateMainForm), shown.
    Private Shared Function StartLogin() As Desktop.Main.MainForm
        ' My.MyApplication is created by reflection and OnCreateMainForm is called, as the
        ' application framework does at start, which gives the same login window the program
        ' shows.
        Dim appType As Type = GetType(Desktop.Main.MainForm).Assembly.GetType("My.MyApplication", True)
        Dim application As Object = Activator.CreateInstance(appType)
        appType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(application, Nothing)
        ' AfterAllFormsClose lets the program go on after the login closes, as long as the main
        ' window is still open.
        Assert.Equal(ApplicationServices.ShutdownMode.AfterAllFormsClose, appType.GetProperty("ShutdownStyle", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(application))
        Dim login As Desktop.Main.MainForm = DirectCast(appType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(application), Desktop.Main.MainForm)
        login.Show()
        Return login
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The open forms are copied to a list first, because closing a form changes
        ' Application.OpenForms.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        IO.File.Delete(Application.StartupPath & Ini)
        ' The main window ends the program with Application.ExitThread, which under Mono leaves a quit
        ' message behind for the next modal loop: this one takes it.
        Using sink As New Form()
            AddHandler sink.Shown, Sub() sink.Close()
            sink.ShowDialog()
        End Using
        ' The login's tips are never disposed; under Mono their finalizers fail once the display is gone.
        Dim strips As List(Of WeakReference) = GetType(ToolStripManager).GetField("toolstrips", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        For Each tip As DropDownHost.ToolStripHostDropDown In strips.Select(Function(w) w.Target).OfType(Of DropDownHost.ToolStripHostDropDown)().ToList()
            tip.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Reads an instance property, public or not, by name.
    ''' </summary>
    Private Shared Function Member(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    Private Shared Sub Invoke(ByVal target As Object, ByVal name As String)
        ' Only non-public methods are searched, so a public method of that name is not found.
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, Nothing)
    End Sub

    ' Acts on each of the program's dialogs of type T as it opens, counting them in the timer's Tag.
    Private Shared Function Answer(Of T As Form)(ByVal act As Action(Of T)) As Timer
        ' A Windows Forms timer ticks only while a message loop runs (Pump or a modal dialog). The
        ' Tag goes from Nothing to 1 on the first form found, and a form still open at the next
        ' tick is counted again. Callers dispose the timer to stop it.
        Dim timer As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   For Each form As T In Application.OpenForms.OfType(Of T)().ToList()
                                       timer.Tag = CInt(If(timer.Tag, 0)) + 1
                                       act(form)
                                   Next
                               End Sub
        Return timer
    End Function

    ' The login, started and past its probe, with user, password and captcha typed in.
    Private Shared Function ReadyLogin(ByVal password As String) As Desktop.Main.MainForm
        Dim login As Desktop.Main.MainForm = StartLogin()
        ' The staff list fills only after the start-up work finishes, so the first user is
        ' selected once the list has items.
        Pump(Function() login.ImagedComboBox1.Items.Count > 0)
        login.ImagedComboBox1.SelectedIndex = 0
        login.MyTextBox1.Text = password
        ' The captcha box gets the lower case of StatusText; CaptchaImageRedraws... and
        ' LoginIsRefused... type StatusText unchanged before their second login.
        login.MyTextBox2.Text = Desktop.Main.MainForm.StatusText.ToLower()
        Return login
    End Function

    ' The main window as the login opens it, for user T01 of outlet W1, once it is online.
    Private Shared Function OpenMainWindow(ByVal rights As String) As App.Courier.MainForm
        Prepare("W1")
        ' The user account is set directly, so no login window is involved.
        AppStorage.LocalStorage.Options = New StoreManagement.UserAccount With {.GongHao = "T01", .XingMing = "王五", .WangDianDaiMa = "W1", .QuanXian = rights}
        ' An old start time lets MainWindowShows... check that opening the window reset it to the
        ' server's clock.
        AppStorage.LocalStorage.FirstRunTime = #2020-01-01#
        Dim main As App.Courier.MainForm = d.AppContext.Current.BSForm
        main.Show()
        ' Waits until the status label shows the table's online text.
        Pump(Function() App.Courier.MainForm.GetStatusLabel2(main).Text = "online")
        Return main
    End Function

    <Fact>
    Public Sub StartOpensTheLoginWhichAsksForTheOutletCodeProbesTheDatabaseAndListsTheStaff()
        ' With no outlet saved, the login opens a ValidationForm, which the timer below answers.
        Prepare("")
        Dim login As Desktop.Main.MainForm = StartLogin()
        Dim outlet As String = "W1"
        Dim asked As Timer = Answer(Of ay.ValidationForm)(Sub(form)
                                                               form.MyTextBox2.Text = outlet
                                                               form.CommandLink1.PerformClick()
                                                           End Sub)
        Pump(Function() login.ImagedComboBox1.Items.Count > 0)
        Assert.Equal("T01", login.ImagedComboBox1.Items(0).ToString())
        Run("insert into session_staff (工号, 所属王店) values ('T02', 'W2')")
        ' The outlet is changed before the link is clicked, so the second ValidationForm is
        ' answered with W2.
        outlet = "W2"
        ' The handler is private, so it is called by reflection with a null sender and null event
        ' args.
        login.GetType().GetMethod("LinkLabel1_LinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(login, {Nothing, Nothing})
        asked.Dispose()
        ' Two answers: one at start and one after the link.
        Assert.Equal(2, asked.Tag)
        Assert.Equal("W2", App.Ini.IniFile.fcq(Application.StartupPath & Ini, "login", "outlet", ""))
        Assert.Equal({"T02"}, login.ImagedComboBox1.Items.Cast(Of Object)().Select(Function(item) item.ToString()))
        Assert.Matches("^\d{8}$", CStr(AppStorage.LocalStorage.UserNameText))
        Assert.NotEqual("", CStr(AppStorage.LocalStorage.KeyText))
        Assert.InRange(CDate(Run("select now()")).Subtract(AppStorage.LocalStorage.FirstRunTime).TotalSeconds, -5, 5)
    End Sub

    <Fact>
    Public Sub CaptchaPartsNeverRepeatANeighbour()
        ' Texts() loads the table without the cipher entries, which is enough for generating
        ' codes.
        Texts()
        Using login As New Desktop.Main.MainForm()
            Dim generate As MethodInfo = login.GetType().GetMethod("GenerateCode", BindingFlags.Instance Or BindingFlags.NonPublic)
            For n As Integer = 1 To 200
                Dim code As String = generate.Invoke(login, {4})
                Assert.Equal(4, code.Length)
                ' Every pair of neighbours differs: positions 1 to 3 are each compared with the
                ' one before.
                Assert.True(Enumerable.Range(1, 3).All(Function(i) code(i) <> code(i - 1)), code)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CaptchaImageRedrawsOnClickAndOnAWrongPasswordButNotOnAWrongCaptcha()
        Prepare("W1")
        Dim login As Desktop.Main.MainForm = ReadyLogin("bad")
        Dim picture As PictureBox = Member(login, "pictureBox2")
        Dim image As Image = picture.Image
        ' OnClick is raised by reflection to check that a click draws a new image.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(picture, {EventArgs.Empty})
        Assert.NotSame(image, picture.Image)
        image = picture.Image
        Invoke(login, "Login")
        Assert.Same(image, picture.Image)
        login.MyTextBox2.Text = Desktop.Main.MainForm.StatusText
        Invoke(login, "Login")
        Assert.NotSame(image, picture.Image)
        ' The window stays open after both failed logins.
        Assert.False(login.IsDisposed)
    End Sub

    <Fact>
    Public Sub LoginIsRefusedWithinThirtySecondsOfTheLastStampThenOpensTheMainWindowAndClosesItself()
        ' The server clock is fixed, so the stamp's age is exact: 10:00:30 minus 10:00:00 gives 30
        ' seconds.
        Prepare("W1", "select cast('2024-05-06 10:00:30' as datetime)")
        Run("update session_staff set 电脑端有效日期 = '2024-05-06 10:00:00'")
        Dim login As Desktop.Main.MainForm = ReadyLogin("pw")
        ' Each DraggableForm the login shows is closed at once and counted.
        Dim refused As Timer = Answer(Of App.Dialogs.DraggableForm)(Sub(form) form.Close())
        Invoke(login, "Login")
        Assert.Equal(1, refused.Tag)
        Assert.False(login.IsDisposed)

        ' Now the stamp is 31 seconds old.
        Run("update session_staff set 电脑端有效日期 = '2024-05-06 09:59:59'")
        login.MyTextBox2.Text = Desktop.Main.MainForm.StatusText
        Invoke(login, "Login")
        refused.Dispose()
        ' The second login shows no further dialog.
        Assert.Equal(1, refused.Tag)
        Assert.True(login.IsDisposed)
        Assert.True(d.AppContext.Current.BSForm.Visible)
        ' Memo holds '本站', the third value of the shop row for W1.
        Assert.Equal("本站", AppStorage.LocalStorage.Options.Memo)
        ' After the login the stamp is the server time and the machine id is UserNameText.
        Assert.Equal(New Object() {#2024-05-06 10:00:30#, AppStorage.LocalStorage.UserNameText},
                     New Object() {Run("select 电脑端有效日期 from session_staff"), Run("select DianNaoDuanID from session_staff")})
    End Sub

    <Fact>
    Public Sub MainWindowShowsUserOutletAndServerClockOpensTheSharedConnectionAndStampsTheLogoutOnClose()
        Dim main As App.Courier.MainForm = OpenMainWindow("")
        Assert.InRange(CDate(Run("select now()")).Subtract(AppStorage.LocalStorage.FirstRunTime).TotalSeconds, -5, 5)
        Dim shown As String = App.Courier.MainForm.GetStatusLabel1(main).Text
        ' Waits for the clock label to change from its first text.
        Pump(Function() App.Courier.MainForm.GetStatusLabel1(main).Text <> shown)
        Assert.Equal("time " & AppStorage.LocalStorage.FirstRunTime.ToString(), App.Courier.MainForm.GetStatusLabel1(main).Text)
        Assert.Equal("user 王五 (T01)", App.Courier.MainForm.GetStatusLabel3(main).Text)
        Assert.Equal("outlet W1", App.Courier.MainForm.GetStatusLabel4(main).Text)
        Assert.Equal(ConnectionState.Open, AppStorage.LocalStorage.SecondaryBuffer.GetMySqlConnection().State)

        ' On close the stamp is expected to be one day before FirstRunTime.
        Dim stamp As DateTime = AppStorage.LocalStorage.FirstRunTime.AddDays(-1)
        main.Close()
        Assert.True(main.IsDisposed)
        Assert.Equal(stamp, Run("select 电脑端有效日期 from session_staff"))
    End Sub

    <Fact>
    Public Sub PermissionCodesShowAndHideMenuItemsAndTiles()
        ' Only codes 10, 1013, 11 and 1110 are granted; 1111 is left out.
        Dim main As App.Courier.MainForm = OpenMainWindow("10,1013,11,1110")
        Assert.Equal(New Boolean() {True, True, False, True, True, False, False, False},
                     New Boolean() {App.Courier.MainForm.GetSystemSettingsMenuItem(main).Available, App.Courier.MainForm.GetUserManagementMenuItem(main).Available,
                                    App.Courier.MainForm.GetParameterSettingsMenuItem(main).Available, App.Courier.MainForm.GetDeliveryManagementMenuItem(main).Available,
                                    App.Courier.MainForm.GetAlightScanMenuItem(main).Available, App.Courier.MainForm.GetDeliveryScanMenuItem(main).Available,
                                    App.Courier.MainForm.GetReceivingManagementMenuItem(main).Available, App.Courier.MainForm.GetBranchStatisticsMenuItem(main).Available})
        Assert.True(App.Courier.MainForm.GetFirstImageButton(main).Visible)
        Assert.False(App.Courier.MainForm.GetSecondImageButton(main).Visible)
    End Sub

    <Fact>
    Public Sub HeartbeatEndsTheProgramWhenAnotherPcHoldsTheAccount()
        Dim main As App.Courier.MainForm = OpenMainWindow("")
        ' The machine id now differs from old-pc, the value Prepare stored.
        AppStorage.LocalStorage.UserNameText = "this-pc"
        Dim taken As Timer = Answer(Of App.Dialogs.DraggableForm)(Sub(form) form.Close())
        Dim heartbeat As Timer = App.Courier.MainForm.GetDesignerItemB(main)
        Assert.True(heartbeat.Enabled)
        ' OnTick is protected, so it is raised by reflection instead of waiting for the interval.
        GetType(Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(heartbeat, {EventArgs.Empty})
        Pump(Function() main.IsDisposed)
        taken.Dispose()
        ' Exactly one dialog appears before the program ends.
        Assert.Equal(1, taken.Tag)
    End Sub
End Class
