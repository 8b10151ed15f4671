Imports System.Reflection
Imports MySql.Data.MySqlClient

' The management dialogs of the main window's settings menu, created as the main window creates
' them (tabs hosted in a tab page, dialogs shown), against MariaDB (apptest). Every text the
' program reads by id is the test's own value below; the tables are the test's own.
Public Class ManagementTests
    ''' <summary>
    ''' Serves both as the table's text for one id and as the key the connection values below are
    ''' encrypted with.
    ''' </summary>
    Private Const Key As String = "test-key"
    ''' <summary>
    ''' The test's own connection, used only by Exec and Scalar to build the tables and read back
    ''' what the forms wrote.
    ''' </summary>
    Private Const ConnectionText As String = "Server=127.0.0.1;Database=apptest;Uid=apptest;Pwd=apptest;SslMode=None;"

    ''' <summary>
    ''' Builds the text table and switches to it at once, because Encrypt needs it. It then encrypts
    ''' the five connection values with Key and adds them under the ids the program reads them from.
    ''' Calling it replaces the current table as a side effect.
    ''' </summary>
    Private Shared Function Texts() As Dictionary(Of Integer, String)
        Dim t As New Dictionary(Of Integer, String) From {
            {30592, Key}, {9302, ","}, {9308, "select "}, {9518, "@"}, {9566, ") values ("}, {3112, ")"}, {9606, "=@"}, {7008, "'"}, {7014, "t"},
            {6222, "int0"}, {6230, "varchar"}, {6238, "datetime"}, {6246, "decimal"}, {9588, "int"}, {9598, "blob"}, {10446, "DejaVu Sans"},
            {60614, "select 工号 from m_staff"}, {60862, " from m_staff where 工号='"}, {60676, "select 1 from m_staff where 工号='"}, {58718, "' or 姓名='"},
            {60910, "insert into m_staff ("}, {60990, "delete from m_staff where 工号='"}, {60794, "select 1 from m_staff where 所属王店='"},
            {60096, "update m_staff set 工号=@a,姓名=@b,密码=@c,管理员=@d,所属王店=@e,权限=@f,启用=@g where 工号='"},
            {58096, "@a"}, {58106, "@b"}, {59832, "@c"}, {59842, "@d"}, {56510, "@e"}, {59854, "@f"}, {56560, "@g"},
            {5306, "序号"}, {17724, "代码"}, {54784, "名称"}, {53774, "省份"}, {55784, "地址"}, {55792, "负责人"}, {55802, "电话"}, {55814, "启用"}, {54772, "位数"},
            {5566, "XuHao"}, {55822, "WangDianDaiMa"}, {54824, "WangDianMingCheng"}, {53790, "ShengFen"}, {55852, "DiZhi"}, {55866, "FuZeRen"},
            {55884, "LianXiDianHua"}, {55914, "QiYong"}, {54796, "DanHaoWeiShu"}, {61156, "停用"}, {61164, "Rows"}, {61176, "Add"},
            {56948, " from m_shop order by 代码"}, {56816, "select 代码 from m_shop order by 代码"}, {56978, "select 1 from m_shop where 代码='"},
            {57046, "' or 名称='"}, {57176, " from m_shop where 代码='"}, {57228, "insert into m_shop ("}, {57266, "update m_shop set "},
            {57308, " where 代码='"}, {57338, "delete from m_shop where 代码='"},
            {63360, "in use"}, {63382, "delete "}, {11640, "deleted"}, {63444, "duplicate"}, {61810, "added"}, {61838, "updated"},
            {52612, "名称"}, {52624, "内容"}, {52636, "JiaoBenMingCheng"}, {52672, "JiaoBenNeiRong"},
            {53278, "select 名称 from m_script order by 名称"}, {53344, "select 名称 from m_script where 名称 like '%"}, {53446, "%' order by 名称"},
            {53482, "select 1 from m_script where 名称='"}, {53550, " from m_script where 名称='"}, {53602, "insert into m_script ("},
            {53640, "update m_script set "}, {53682, " where 名称='"}, {53712, "delete from m_script where 名称='"},
            {63928, "= "}, {63942, "error"}, {62760, "saved"}, {63970, "delete "},
            {53782, "区号"}, {54396, " from m_region order by 序号"},
            {17020, "/" & String.Join("/", Enumerable.Repeat("..", 30)) & IO.Path.GetTempPath() & "management-test.ini"},
            {17298, "[\w.]+"}, {17150, ".+"}, {17544, "db"}, {17560, "server"}, {17568, "port"}, {17580, "user"}, {17600, "database"}, {17620, "password"}, {17632, "ini-key"},
            {3118, "1"}, {17264, "65535"}, {17240, "port range"}, {17664, "test failed"}, {17684, "settings saved"}}
        ' The cipher lives in LocalStorage, whose first use reads type tags from the table.
        UseTable(t)
        ' plain(i) pairs with ids(i), so the two arrays must keep the same order and both hold
        ' five entries.
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        For i As Integer = 0 To 4
            t(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        Return t
    End Function

    ''' <summary>
    ''' Opens one connection per call and runs the statements in the given order. A statement that
    ''' fails throws, and the remaining statements are skipped.
    ''' </summary>
    Private Shared Sub Exec(ParamArray statements() As String)
        Using conn As New MySqlConnection(ConnectionText)
            conn.Open()
            For Each sql As String In statements
                Call New MySqlCommand(sql, conn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row. count(*) comes back as a 64-bit integer, which is
    ''' why the tests compare counts with 0L and 3L.
    ''' </summary>
    Private Shared Function Scalar(ByVal sql As String) As Object
        Using conn As New MySqlConnection(ConnectionText)
            conn.Open()
            Return New MySqlCommand(sql, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Recreates both tables from scratch, so each test starts with staff member A01 in outlet W1
    ''' and the outlets W1 and W2, whatever earlier tests left behind.
    ''' </summary>
    Private Shared Sub PrepareStaffAndShops()
        UseTable(Texts())
        ' A01's stored list starts as "10,1013,12,", and the first test reads it back as checked
        ' tree nodes.
        Exec("drop table if exists m_staff", "drop table if exists m_shop",
             "create table m_staff (序号 int auto_increment primary key, 工号 varchar(20), 姓名 varchar(20), 密码 varchar(20), 管理员 varchar(20), 所属王店 varchar(20), 权限 varchar(200), 启用 varchar(20), 电脑端有效日期 datetime, 移动端有效日期 datetime, DianNaoDuanID varchar(20) default '', YiDongDuanID varchar(20) default '')",
             "insert into m_staff values (null, 'A01', '张三', 'pw', 'Option4', 'W1', '10,1013,12,', 'Option1', '2024-01-01', '2024-01-01', '', '')",
             "create table m_shop (序号 int auto_increment primary key, 代码 varchar(20), 名称 varchar(20), 省份 varchar(20), 地址 varchar(50), 负责人 varchar(20), 电话 varchar(20), 启用 varchar(20), 位数 varchar(20))",
             "insert into m_shop values (null, 'W1', '一店', '浙江', '一路', '赵', '1', '启用', '12'), (null, 'W2', '二店', '江苏', '二路', '钱', '2', '启用', '12')")
        ' BackgroundWorker posts its completion through the context that is current when it
        ' starts. With a Windows Forms context, the completion runs on this thread whenever
        ' WaitFor pumps messages.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    ' A tab form is shown inside a tab page of the main window; a dialog is shown on its own.
    Private Shared Function Host(ByVal form As Form, ByVal asTab As Boolean) As Form
        If asTab Then
            Dim window As New Form() With {.ClientSize = New Size(1000, 620)}
            Dim tabs As New TabControl() With {.Dock = DockStyle.Fill}
            tabs.TabPages.Add(form.Text)
            ' A Form must stop being top level before it can join another control's Controls;
            ' otherwise adding it throws.
            form.TopLevel = False
            form.FormBorderStyle = FormBorderStyle.None
            form.Dock = DockStyle.Fill
            tabs.TabPages(0).Controls.Add(form)
            window.Controls.Add(tabs)
            window.Show()
        End If
        ' Show is not modal, so Load runs now and the test continues with the form open.
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Pumps messages until the condition holds or 20 seconds pass. A timeout does not fail on its
    ''' own; the assertion after it does. The final DoEvents handles messages queued during the pass
    ''' that met the condition.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(20)
        Do
            Application.DoEvents()
        Loop Until done() OrElse DateTime.Now > until
        Application.DoEvents()
    End Sub

    ' Runs one user step and answers the dialogs it opens: a confirmation with OK, the name box
    ' with the given name, a message by closing it. Returns the texts they showed.
    Friend Shared Function Run(ByVal userStep As Action, Optional ByVal name As String = "") As String
        ' handled remembers forms already answered. HashSet.Add returns False for those, so each
        ' dialog is answered once even if it stays visible across several ticks.
        Dim shown As New List(Of String), handled As New HashSet(Of Form)
        ' The step runs on this thread. When it opens a modal dialog, the 30 ms timer ticks inside
        ' that dialog's message loop and answers it, which lets the step return.
        Using timer As New Timer() With {.Interval = 30}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso handled.Add(x)).ToArray()
                                           If TypeOf f Is App.Dialogs2.ConfirmationDialog Then
                                               shown.Add(CType(f, App.Dialogs2.ConfirmationDialog).Label1.Text)
                                               CType(f, App.Dialogs2.ConfirmationDialog).CommandLink1.PerformClick()
                                           ElseIf TypeOf f Is App.Dialogs.DraggableForm Then
                                               shown.Add(CType(f, App.Dialogs.DraggableForm).Label1.Text)
                                               f.Close()
                                           ElseIf TypeOf f Is es.ValidatedEntryForm Then
                                               CType(f, es.ValidatedEntryForm).TextBox1.Text = name
                                               CType(f, es.ValidatedEntryForm).Button1.PerformClick()
                                           ElseIf f.GetType().Name = "MessageBoxForm" Then
                                               shown.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                               f.Close()
                                           Else
                                               ' Any other form, such as the host window, is
                                               ' removed from handled again so it never counts as
                                               ' answered.
                                               handled.Remove(f)
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            userStep()
        End Using
        ' The texts are joined with "|" in the order they were shown. A confirmation "Message1A02"
        ' followed by the message "Message3" gives "Message1A02|Message3".
        Return String.Join("|", shown)
    End Function

    ' A mouse click or a drop-down on a control, as the user makes it.
    Private Shared Sub Raise(ByVal control As Control, ByVal name As String, ByVal e As EventArgs)
        ' Looks up the method on the control's run-time type by the exact type of e: OnMouseClick
        ' for MouseEventArgs, OnKeyPress for KeyPressEventArgs, and OnDropDown for
        ' EventArgs.Empty. Protected members inherited from base classes are found too.
        control.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' A single left click at (5, 5), reused by every raised click.
    ''' </summary>
    Private Shared ReadOnly LeftClick As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)

    Private Shared Sub ClickUser(ByVal form As UserManagement.UserManagementForm, ByVal code As String)
        ' Selects the row whose second column holds the code, and Single throws unless exactly one
        ' row matches. The raised click then makes the form load that user.
        form.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(1).Text = code).Selected = True
        Raise(form.ListView1, "OnMouseClick", LeftClick)
    End Sub

    <Fact>
    Public Sub UsersAreListedShownWithTheirPermissionsEditedAndSaved()
        PrepareStaffAndShops()
        Using form As UserManagement.UserManagementForm = Host(New UserManagement.UserManagementForm(), True)
            ' The list fills in the background, so the test waits for A01's row.
            WaitFor(Function() form.ListView1.Items.Count = 1)
            Assert.Equal("张三", form.ListView1.Items(0).Text)
            ClickUser(form, "A01")
            ' Each field shows a stored column: name, code, outlet and the two option values.
            Assert.Equal(New Object() {"张三", "A01", "W1", "Option1", "Option4"}, New Object() {form.MyTextBox1.Text, form.MyTextBox2.Text, form.ComboBox2.Text, form.ImagedComboBox1.Text, form.ImagedComboBox2.Text})
            Dim checkedNodes = Function() form.TreeView1.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode)())).Where(Function(n) n.Checked).Select(Function(n) n.FullPath).ToArray()
            Assert.Equal(New String() {"Module1", "Module1\Module1_Item4", "Module3"}, checkedNodes())
            Assert.True(form.MyTextBox1.ReadOnly)

            ' Edit mode opens the name for changes but locks the code.
            form.ToolStripLabel2.PerformClick()
            Assert.False(form.MyTextBox1.ReadOnly)
            Assert.True(form.MyTextBox2.ReadOnly)
            form.MyTextBox1.Text = "张三丰"
            form.TreeView1.Nodes(0).Checked = False
            form.TreeView1.Nodes(4).Nodes(5).Checked = True
            ' Saving shows the single message "Message10", with no confirmation before it.
            Assert.Equal("Message10", Run(AddressOf form.ToolStripButton3.PerformClick))
            WaitFor(Function() Not form.BackgroundWorker1.IsBusy)
            Assert.Equal("张三丰", form.ListView1.Items(0).Text)
            ' The stored list goes from "10,1013,12," to "1013,12,1415,". One entry is dropped and
            ' one added, following the two nodes changed above.
            Assert.Equal("1013,12,1415,", Scalar("select 权限 from m_staff where 工号 = 'A01'"))
            ' Unchecking the node before reloading shows that the tree is rebuilt from the saved
            ' row, not left as the user set it.
            form.TreeView1.Nodes(4).Nodes(5).Checked = False
            ClickUser(form, "A01")
            Assert.Equal(New String() {"Module1\Module1_Item4", "Module3", "Module5\Module5_Item6"}, checkedNodes())
        End Using
    End Sub

    <Fact>
    Public Sub AddingAUserRefusesDuplicatesAndDeletingAsksFirst()
        PrepareStaffAndShops()
        Using form As UserManagement.UserManagementForm = Host(New UserManagement.UserManagementForm(), True)
            WaitFor(Function() form.ListView1.Items.Count = 1)
            form.ToolStripLabel1.PerformClick()
            ' The outlet list fills only when the drop-down opens, and it holds the codes from
            ' m_shop.
            Raise(form.ComboBox2, "OnDropDown", EventArgs.Empty)
            Assert.Equal(New String() {"W1", "W2"}, form.ComboBox2.Items.Cast(Of String)().ToArray())
            form.MyTextBox2.Text = "A02"
            form.MyTextBox1.Text = "张三"
            form.MyTextBox3.Text = "pw2"
            form.ComboBox2.Text = "W2"
            form.TreeView1.Nodes(1).Nodes(0).Checked = True
            ' The code A02 is free but the name 张三 is taken. The duplicate check matches either
            ' the code or the name, so "Message7" refuses the entry.
            Assert.Equal("Message7", Run(AddressOf form.ToolStripButton3.PerformClick))
            form.MyTextBox1.Text = "李四"
            ' With a new name the user is added, and the worker refreshes the list to two rows.
            Assert.Equal("Message8", Run(AddressOf form.ToolStripButton3.PerformClick))
            WaitFor(Function() form.ListView1.Items.Count = 2)
            ' Checking Nodes(1).Nodes(0) stores "1110," alongside the outlet and the password.
            Assert.Equal("W2|1110,|pw2", Scalar("select concat_ws('|', 所属王店, 权限, 密码) from m_staff where 工号 = 'A02'"))

            ClickUser(form, "A02")
            ' Deleting asks first, with the code in the question, and then reports the result.
            Assert.Equal("Message1A02|Message3", Run(AddressOf form.ToolStripButton2.PerformClick))
            WaitFor(Function() form.ListView1.Items.Count = 1)
            Assert.Equal(0L, Scalar("select count(*) from m_staff where 工号 = 'A02'"))
        End Using
    End Sub

    <Fact>
    Public Sub OutletsAreListedAddedEditedAndDeletedOnlyWithoutStaff()
        PrepareStaffAndShops()
        Using form As ShopManagement.ShopInfoForm = Host(New ShopManagement.ShopInfoForm(), False)
            ' Three rows: W1 and W2 ordered by code, plus the blank new row below them.
            WaitFor(Function() form.DataGridView1.RowCount = 3)
            Assert.Equal("W2", form.DataGridView1.Rows(1).Cells(0).Value)
            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(0).Cells(0)
            Raise(form.DataGridView1, "OnMouseClick", LeftClick)
            Assert.Equal("一店", form.MyTextBox2.Text)
            ' W1 still has staff member A01, so deletion is refused with "in use" and no
            ' confirmation.
            Assert.Equal("in use", Run(AddressOf form.ToolStripButton2.PerformClick))
            ' A click on the blank row below the outlets leaves the shown outlet as the one edited.
            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(2).Cells(0)
            Raise(form.DataGridView1, "OnMouseClick", LeftClick)

            form.ToolStripLabel2.PerformClick()
            form.MyTextBox4.Text = "新路"
            ' Saving in edit mode updates W1, which the Scalar call checks once the worker has
            ' finished.
            Assert.Equal("updated", Run(AddressOf form.ToolStripButton3.PerformClick))
            WaitFor(Function() Not form.BackgroundWorker1.IsBusy)
            Assert.Equal("新路", Scalar("select 地址 from m_shop where 代码 = 'W1'"))

            form.ToolStripLabel1.PerformClick()
            form.MyTextBox1.Text = "W3"
            form.MyTextBox2.Text = "二店"
            ' The new code W3 is free, but the name 二店 belongs to W2, so the add is refused as a
            ' duplicate.
            Assert.Equal("duplicate", Run(AddressOf form.ToolStripButton3.PerformClick))
            form.MyTextBox2.Text = "三店"
            Assert.Equal("added", Run(AddressOf form.ToolStripButton3.PerformClick))
            WaitFor(Function() form.DataGridView1.RowCount = 4)

            ' Row 2 is now W3, because the rows are ordered by code.
            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(2).Cells(0)
            Raise(form.DataGridView1, "OnMouseClick", LeftClick)
            ' Deleting an outlet with no staff asks first, naming the outlet, and then reports the
            ' result.
            Assert.Equal("delete 三店|deleted", Run(AddressOf form.ToolStripButton2.PerformClick))
            WaitFor(Function() form.DataGridView1.RowCount = 3)
            Assert.Equal(0L, Scalar("select count(*) from m_shop where 代码 = 'W3'"))
        End Using
    End Sub

    <Fact>
    Public Sub FeeScriptsAreSearchedLoadedColouredEvaluatedSavedAndDeleted()
        Dim table As Dictionary(Of Integer, String) = Texts()
        table(5566) = "SequenceNo"
        UseTable(table)
        Exec("drop table if exists m_script", "create table m_script (序号 int auto_increment primary key, 名称 varchar(20), 内容 varchar(200))",
             "insert into m_script values (null, '首重', '8 + (2.5 - 1) * 3'), (null, '续重', 'IIF(2.5 > 1, 10, 5)')")
        ' Set here as well, since this test does not go through PrepareStaffAndShops.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Using form As ScriptEditor.ScriptEditorForm = Host(New ScriptEditor.ScriptEditorForm(), True)
            Dim names = Function() form.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
            WaitFor(Function() form.ListView1.Items.Count = 2)
            form.BsInquireText1.SetInputText("续")
            ' Enter in the search box filters the list by the typed text. "续" leaves only "续重",
            ' and an empty search lists every script again.
            Raise(form.BsInquireText1.MyTextBox1, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            WaitFor(Function() form.ListView1.Items.Count = 1)
            Assert.Equal(New String() {"续重"}, names())
            form.BsInquireText1.SetInputText("")
            Raise(form.BsInquireText1.MyTextBox1, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            WaitFor(Function() form.ListView1.Items.Count = 2)

            form.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "首重").Selected = True
            Raise(form.ListView1, "OnMouseClick", LeftClick)
            Assert.Equal("8 + (2.5 - 1) * 3", form.RichTextBox1.Text)
            Assert.Equal("首重", form.Label1.Text)
            form.RichTextBox1.Select(0, 1)
            ' Loading a script colours its text, and the leading "8" must come out DarkRed.
            Assert.Equal(Color.DarkRed.ToArgb(), form.RichTextBox1.SelectionColor.ToArgb())
            Dim buttons As ToolStripItemCollection = form.Controls.OfType(Of ToolStrip)().Single().Items
            ' Evaluates the script: 8 + (2.5 - 1) * 3 = 8 + 4.5 = 12.5, shown after the "= "
            ' prefix.
            buttons(10).PerformClick()
            Assert.Equal("= 12.5", form.TextBox1.Text)

            form.RichTextBox1.Text = "20 * 0.5"
            ' A loaded script saves under its own name without asking for one.
            Assert.Equal("saved", Run(AddressOf buttons(1).PerformClick))
            Assert.Equal("20 * 0.5", Scalar("select 内容 from m_script where 名称 = '首重'"))
            ' After this button, the next save with buttons(1) asks for a name, which the Run
            ' below supplies.
            buttons(0).PerformClick()
            form.RichTextBox1.Text = "3 +"
            buttons(10).PerformClick()
            ' "3 +" cannot be evaluated, so the result box shows the error text.
            Assert.Equal("error", form.TextBox1.Text)
            ' The name "  三重 " is saved trimmed as "三重" and becomes the loaded script.
            Assert.Equal("saved", Run(AddressOf buttons(1).PerformClick, "  三重 "))
            WaitFor(Function() form.ListView1.Items.Count = 3)
            Assert.Equal("三重", form.Label1.Text)
            ' Saving as an existing name overwrites that script, so the count stays at 3.
            Assert.Equal("saved", Run(AddressOf buttons(2).PerformClick, "续重"))
            Assert.Equal("3 +", Scalar("select 内容 from m_script where 名称 = '续重'"))
            ' An empty name saves nothing and shows no message.
            Assert.Equal("", Run(AddressOf buttons(2).PerformClick, ""))
            Assert.Equal(3L, Scalar("select count(*) from m_script"))
            ' A name with a quote in it is saved, loaded and deleted as typed.
            Assert.Equal("saved", Run(AddressOf buttons(2).PerformClick, "王's"))
            WaitFor(Function() form.ListView1.Items.Count = 4)
            form.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "王's").Selected = True
            Raise(form.ListView1, "OnMouseClick", LeftClick)
            Assert.Equal("王's", form.Label1.Text)
            Assert.Equal("delete 王's|deleted", Run(AddressOf form.删除脚本ToolStripMenuItem.PerformClick))
            WaitFor(Function() form.ListView1.Items.Count = 3)

            form.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "三重").Selected = True
            ' The item is only selected, not clicked, and the deletion still names 三重, the
            ' selected item.
            Assert.Equal("delete 三重|deleted", Run(AddressOf form.删除脚本ToolStripMenuItem.PerformClick))
            WaitFor(Function() form.ListView1.Items.Count = 2)
        End Using
    End Sub

    <Fact>
    Public Sub ProvinceCodesAndAboutOpenAsTheMainWindowOpensThem()
        UseTable(Texts())
        Exec("drop table if exists m_region", "create table m_region (序号 int auto_increment primary key, 省份 varchar(20), 区号 varchar(20))",
             "insert into m_region values (null, '浙江', '33'), (null, '江苏', '32')")
        Using form As New RegionLookup.RegionLookupForm()
            Host(form, False)
            ' The grid fills while the form is shown, with no wait. Two rows means there is no
            ' blank new row here.
            Assert.Equal(New Object() {"浙江", "33"}, New Object() {form.DataGridView1.Rows(0).Cells(0).Value, form.DataGridView1.Rows(0).Cells(1).Value})
            Assert.Equal(2, form.DataGridView1.RowCount)
        End Using
        Using about As New WelcomeDialogs.WelcomeDialog()
            ' BeginInvoke queues the click until ShowDialog's loop is running, so the dialog
            ' closes itself with OK.
            AddHandler about.Shown, Sub() about.BeginInvoke(New Action(AddressOf about.Button1.PerformClick))
            Assert.Equal(DialogResult.OK, about.ShowDialog())
            Assert.NotEqual("", about.Label1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseSettingsAreReadValidatedTestedAndSavedWithTheEncryptedPassword()
        UseTable(Texts())
        ' The table's path climbs from the startup folder to the root with ".." steps and then
        ' descends into the temp folder. For example, "/opt/app" +
        ' "/../../…/tmp/management-test.ini" resolves to "/tmp/management-test.ini".
        Dim file As String = Application.StartupPath & Resources2.ResourceStrings.GetString(17020)
        ' Deleting the file first means it holds only the five values written below.
        IO.File.Delete(file)
        ' The password goes into the file encrypted with "ini-key".
        For Each kv In {({"server", "db1"}), ({"port", "1433"}), ({"user", "sa"}), ({"database", "backup"}), ({"password", AppStorage.LocalStorage.Encrypt("secret", "ini-key")})}
            App.Ini.IniFile.WriteValue(file, "db", kv(0), kv(1))
        Next
        Using form As New Dialogs3.ConfigurationForm()
            Host(form, False)
            ' The form shows the other values as written and the password decrypted in TextBox4.
            Assert.Equal(New String() {"db1", "1433", "sa", "secret", "backup"}, {form.TextBox1.Text, form.TextBox2.Text, form.TextBox3.Text, form.TextBox4.Text, form.TextBox5.Text})
            form.TextBox1.Text = "127.0.0.1"
            form.TextBox2.Text = "70000"
            ' 70000 is above the bound 65535, so saving is refused with "port range".
            Assert.Equal("port range", Run(AddressOf form.CommandLink2.PerformClick))
            form.TextBox2.Text = "1"
            form.TextBox4.Text = "new secret"
            ' The live database object behind PrimaryBuffer, whose connection the test button
            ' changes.
            Dim link As App.Data.SqlServer.SqlServerDatabase = CType(AppStorage.LocalStorage.PrimaryBuffer, App.Sales.Connections.DatabaseConnector).SqlLink
            ' Nothing listens on port 1, so the connection test fails. The wait keeps Run's timer
            ' alive until the worker's result message appears.
            Assert.Equal("test failed", Run(Sub()
                                                form.CommandLink1.PerformClick()
                                                WaitFor(Function() Not form.BackgroundWorker1.IsBusy)
                                            End Sub))
            ' The test applies server and port to the live connection as "server,port" but does
            ' not write the file, so the port read back is still 1433.
            Assert.Equal("127.0.0.1,1", link.Connection.DataSource)
            Assert.Equal("1433", App.Ini.IniFile.ReadValue(file, "db", "port", ""))
            Assert.Equal("settings saved", Run(AddressOf form.CommandLink2.PerformClick))
            ' After saving, the link's connection text holds the form's values, with the new
            ' password as typed.
            Assert.Equal("Server=127.0.0.1,1;pwd=new secret;database=backup;uid=sa;", link.GetType().GetField("strcnn", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(link))
            ' A settings file that can't be written is reported, not said to be saved.
            IO.File.Move(file, file & ".bak")
            ' A directory in the file's place makes the write fail. The file is restored before
            ' the asserts, so a failing assertion leaves no directory behind.
            IO.Directory.CreateDirectory(file)
            Dim refused As String = Run(AddressOf form.CommandLink2.PerformClick)
            IO.Directory.Delete(file)
            IO.File.Move(file & ".bak", file)
            Assert.NotEqual("", refused)
            Assert.DoesNotContain("settings saved", refused)
        End Using
        Dim stored As String = App.Ini.IniFile.ReadValue(file, "db", "password", "")
        ' On disk the password stays encrypted and decrypts with "ini-key" to the new password,
        ' and the port saved earlier reads back as 1.
        Assert.NotEqual("new secret", stored)
        Assert.Equal("new secret", AppStorage.LocalStorage.Decrypt(stored, "ini-key"))
        Assert.Equal("1", App.Ini.IniFile.ReadValue(file, "db", "port", ""))
        IO.File.Delete(file)
    End Sub
End Class
