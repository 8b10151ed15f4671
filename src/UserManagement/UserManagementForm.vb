' Lets a user browse, add and edit staff accounts. A background worker reads the staff keys, and
' when it finishes each key's record is loaded and shown in ListView1 as a name and GongHao row.
' Clicking a row loads that record into the text boxes and combo boxes and checks TreeView1 nodes
' from its QuanXian string; show_node turns the checks back into that string when list_val reads
' the form. The toolbar switches between a locked view state and an edit state, and isnewadd
' decides whether Save calls SaveStaffRecord or passes the edits with getdept_value's GongHao to
' RemoveStaff. Every database step opens its own connector with the shared dbsetting and closes it
' before the handler ends.
Namespace UserManagement
Partial Class UserManagementForm
    ''' <summary>
    ''' Keys written by BackgroundWorker1_DoWork and read in RunWorkerCompleted, one ListView row
    ''' per key; it keeps its old value when the connection fails to open.
    ''' </summary>
    Private array_list As Object()    '存储当前listview中的所有的数据
    ''' <summary>
    ''' True only when the last DoWork run read the key list; RunWorkerCompleted rebuilds the
    ''' ListView only then.
    ''' </summary>
    Private yuanshiwenben As Boolean
    Private listmodel As Object
    Private alreaddo As Boolean
    ''' <summary>
    ''' Baseline that ToolStripButton1 restores, and the source of the GongHao passed to
    ''' RemoveStaff; replaced on each row click and after a successful RemoveStaff.
    ''' </summary>
    Private getdept_value As StoreManagement.UserAccount = New StoreManagement.UserAccount()   '当前选中的人员信息
    ''' <summary>
    ''' Set True by ToolStripLabel1 and False by ToolStripLabel2; ToolStripButton3 branches on it.
    ''' </summary>
    Private isnewadd As Boolean '是否在添加一个新的账号
    ''' <summary>
    ''' Applied to every DatabaseConnector the form creates, so all handlers share one set of
    ''' connection settings.
    ''' </summary>
    Private dbsetting As Global.Config.ResourceLoader = New Global.Config.ResourceLoader()

    Public Sub New()
        InitializeComponent()
        ' DoWork and ComboBox2.DropDown have no Handles clause, so they are wired here; adding
        ' them again elsewhere would run each handler twice per event.
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
        AddHandler ComboBox2.DropDown, AddressOf ComboBox2_DropDown
    End Sub

    Private Sub UserManagementForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Clears the main form's ContentBound flag as this form closes.
        My.Forms.MainForm.ContentBound = False
    End Sub

    Private Sub UserManagementForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ImagedComboBox1.ItemSource.Add2(New App.Imaging.ImageHolder("Option1"))
        Me.ImagedComboBox1.ItemSource.Add2(New App.Imaging.ImageHolder("Option2"))
        ' Initial texts only; setline later overwrites both boxes with QiYong and GuanLiYuan.
        Me.ImagedComboBox1.Text = "Option1"
        Me.ImagedComboBox2.ItemSource.Add2(New App.Imaging.ImageHolder("Option3"))
        Me.ImagedComboBox2.ItemSource.Add2(New App.Imaging.ImageHolder("Option4"))
        Me.ImagedComboBox2.Text = "Option4"

        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        ' Starting a worker that is still running throws, so each launch checks IsBusy first; a
        ' skipped launch leaves the list to whatever the running load reads.
        If Not BackgroundWorker1.IsBusy Then
            ' 把工作放在后台运行
            Me.BackgroundWorker1.RunWorkerAsync()
        End If

        ' Node order is the permission encoding: show_node writes root i as 10+i and child j of
        ' root i as (10+i)(10+j), so inserting or reordering a node here changes the meaning of
        ' stored QuanXian strings.
        Me.TreeView1.Nodes.Add("Module1")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item1")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item2")
        Me.TreeView1.Nodes(0).Nodes.Add("UserManagementForm")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item4")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item5")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item6")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item7")
        Me.TreeView1.Nodes(0).Nodes.Add("Module1_Item8")
        Me.TreeView1.Nodes(0).ExpandAll()
        Me.TreeView1.Nodes.Add("Module2")
        Me.TreeView1.Nodes(1).Nodes.Add("Module2_Item1")
        Me.TreeView1.Nodes(1).Nodes.Add("Module2_Item2")
        Me.TreeView1.Nodes(1).Nodes.Add("Module2_Item3")
        Me.TreeView1.Nodes(1).Nodes.Add("Module2_Item4")
        Me.TreeView1.Nodes(1).ExpandAll()
        Me.TreeView1.Nodes.Add("Module3")
        Me.TreeView1.Nodes(2).Nodes.Add("Module3_Item1")
        Me.TreeView1.Nodes(2).ExpandAll()
        Me.TreeView1.Nodes.Add("Module4")
        Me.TreeView1.Nodes(3).Nodes.Add("Module4_Item1")
        Me.TreeView1.Nodes(3).Nodes.Add("Module4_Item2")
        Me.TreeView1.Nodes(3).Nodes.Add("Module4_Item3")
        Me.TreeView1.Nodes(3).ExpandAll()
        Me.TreeView1.Nodes.Add("Module5")
        Me.TreeView1.Nodes(4).Nodes.Add("Module5_Item1")
        Me.TreeView1.Nodes(4).Nodes.Add("Module5_Item2")
        Me.TreeView1.Nodes(4).Nodes.Add("Module5_Item3")
        Me.TreeView1.Nodes(4).Nodes.Add("Module5_Item4")
        Me.TreeView1.Nodes(4).Nodes.Add("Module5_Item5")
        Me.TreeView1.Nodes(4).Nodes.Add("Module5_Item6")
        Me.TreeView1.Nodes(4).ExpandAll()

        ' The form opens in the locked view state until a row is chosen or ToolStripLabel1 is
        ' clicked.
        new_Treeview_changestatle()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim item As ListViewItem
        ' Runs on the UI thread after DoWork; the list is cleared first, so a failed key read
        ' leaves it empty.
        ListView1.Items.Clear()
        If yuanshiwenben Then
            Dim conn As New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
            conn.MySqlLink.ApplySettings(dbsetting)
            If conn.TryOpen() Then
                ' One query per key; only the name and GongHao are shown, and that GongHao column
                ' (SubItems(1)) is what the row click reads back.
                For j As Long = 0 To UBound(array_list, 1)
                    Dim tmp_mx As New StoreManagement.UserAccount()
                    tmp_mx = StaffManagement.StaffDataAccess.LoadStaffRecord(array_list(j), conn.GetMySqlConnection())
                    item = New ListViewItem(tmp_mx.XingMing)
                    item.SubItems.Add(tmp_mx.GongHao)
                    ListView1.Items.Add(item)
                Next
            End If
            ' TryClose runs even when TryOpen failed.
            conn.TryClose()
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread, so it only sets fields; the ListView is filled in
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim keys As String() = Nothing
        ' Reset first so that a failed open makes the completion handler skip the rebuild.
        yuanshiwenben = False
        Dim conn As New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(dbsetting)
        If conn.TryOpen() Then
            ' ReadColumnList fills keys through its ByRef parameter, and its Boolean result
            ' becomes the success flag.
            yuanshiwenben = StaffManagement.StaffDataAccess.ReadColumnList(keys, conn.GetMySqlConnection())
            array_list = keys
        End If
        conn.TryClose()
    End Sub

    ''' <summary>
    ''' Reloads the outlet codes on every drop-down, so codes added elsewhere appear without
    ''' reopening the form.
    ''' </summary>
    Private Sub ComboBox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim codes As String() = Nothing
        Dim conn As New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(dbsetting)
        If conn.TryOpen() Then
            If ShopData.ShopQueries.LoadFirstColumn(codes, conn.GetMySqlConnection()) Then
                ' The text is saved and put back around the reload so clearing the items doesn't
                ' lose it; if LoadFirstColumn returns False the old items stay.
                Dim current As String = ComboBox2.Text
                ComboBox2.Items.Clear()
                ComboBox2.Items.AddRange(codes)
                ComboBox2.Text = current
            End If
        End If
        conn.TryClose()
    End Sub

    '自动处理
    Private Sub new_Treeview_changestatle()
        ' View state locks every field; tree checkboxes are not touched.
        Me.MyTextBox1.ReadOnly = True
        Me.MyTextBox2.ReadOnly = True
        Me.MyTextBox3.ReadOnly = True
        Me.ComboBox2.Enabled = False
        Me.ImagedComboBox1.Enabled = False
        Me.ImagedComboBox2.Enabled = False
    End Sub

    '手动处理
    Private Sub old_Treeview_changestatle()
        ' Edit state for an existing account: MyTextBox2 and ComboBox2 stay locked, so GongHao and
        ' outlet can't change.
        Me.MyTextBox1.ReadOnly = False
        Me.MyTextBox3.ReadOnly = False
        Me.ImagedComboBox1.Enabled = True
        Me.ImagedComboBox2.Enabled = True
    End Sub

    ''' <summary>
    ''' QuanXian comes from the tree checks via show_node, so it ends with a comma whenever any node
    ''' is checked.
    ''' </summary>
    Private Function list_val() As StoreManagement.UserAccount
        Dim tmp_mx As New StoreManagement.UserAccount()
        tmp_mx.XingMing = Me.MyTextBox1.Text  '姓名
        tmp_mx.GongHao = Me.MyTextBox2.Text '工号
        tmp_mx.Password = Me.MyTextBox3.Text   '密码
        tmp_mx.WangDianDaiMa = Me.ComboBox2.Text '所属网点代码
        tmp_mx.QiYong = Me.ImagedComboBox1.Text '启用
        tmp_mx.GuanLiYuan = Me.ImagedComboBox2.Text '管理员
        tmp_mx.QuanXian = show_node()  '权限信息
        Return tmp_mx
    End Function

    ''' <summary>
    ''' Writes every field but QuanXian; tree checks are left as they are and are set separately by
    ''' setyhq.
    ''' </summary>
    Private Sub setline(ByVal tmp_mx As StoreManagement.UserAccount)
        Me.MyTextBox1.Text = tmp_mx.XingMing  '设置姓名
        Me.MyTextBox2.Text = tmp_mx.GongHao '设置工号
        Me.MyTextBox3.Text = tmp_mx.Password '密码
        Me.ComboBox2.Text = tmp_mx.WangDianDaiMa '网点
        Me.ImagedComboBox1.Text = tmp_mx.QiYong '启用
        Me.ImagedComboBox2.Text = tmp_mx.GuanLiYuan '管理员
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Dim tmp_mx As New StoreManagement.UserAccount()
        tmp_mx = list_val()
        ' Does nothing while the GongHao field is empty, that is, when no record is shown.
        If tmp_mx.GongHao <> "" Then
            Dim conn As New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
            conn.MySqlLink.ApplySettings(dbsetting)
            If conn.TryOpen() Then
                ' The confirmation text is the fixed message with the GongHao appended.
                Dim confirm_form As New App.Dialogs2.ConfirmationDialog("Message1" & tmp_mx.GongHao, "Title2")
                If confirm_form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Only a True result from CheckExists reloads the list and resets the form and
                    ' getdept_value to a blank account; otherwise Message2 is shown and the fields
                    ' keep their values.
                    If StaffManagement.StaffDataAccess.CheckExists(tmp_mx.GongHao, conn.GetMySqlConnection()) Then
                        Me.BackgroundWorker1.WorkerReportsProgress = True
                        Me.BackgroundWorker1.WorkerSupportsCancellation = True
                        If Not BackgroundWorker1.IsBusy Then
                            Me.BackgroundWorker1.RunWorkerAsync()
                        End If
                        getdept_value = New StoreManagement.UserAccount()
                        setline(New StoreManagement.UserAccount())
                        Dim msg As New App.Dialogs.DraggableForm("Message3", "Title1")
                        msg.ShowDialog()
                    Else
                        Dim msg As New App.Dialogs.DraggableForm("Message2", "Title1")
                        msg.ShowDialog()
                    End If
                End If
            End If
            conn.TryClose()
        End If
    End Sub

    ''' <summary>
    ''' Needs a shown record; the toolbar then swaps, disabling the view-state buttons and enabling
    ''' ToolStripButton1 and ToolStripButton3.
    ''' </summary>
    Private Sub ToolStripLabel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabel2.Click
        Dim tmp_mx As New StoreManagement.UserAccount()
        tmp_mx = list_val()
        If tmp_mx.GongHao <> "" Then
            isnewadd = False
            old_Treeview_changestatle()
            ToolStripLabel1.Enabled = False
            ToolStripLabel2.Enabled = False
            ToolStripButton2.Enabled = False
            ToolStripButton1.Enabled = True
            ToolStripButton3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns to view state and reloads the fields from getdept_value, discarding typed changes;
    ''' tree checks are not reset here.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        new_Treeview_changestatle()
        ToolStripLabel1.Enabled = True
        ToolStripLabel2.Enabled = True
        ToolStripButton2.Enabled = True
        ToolStripButton1.Enabled = False
        ToolStripButton3.Enabled = False
        setline(getdept_value)
    End Sub

    Private Sub ToolStripLabel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        isnewadd = True
        old_Treeview_changestatle()
        ToolStripLabel1.Enabled = False
        ToolStripLabel2.Enabled = False
        ToolStripButton2.Enabled = False
        ToolStripButton1.Enabled = True
        ToolStripButton3.Enabled = True
        ' Fields start blank, but the previous record's tree checks remain and become the new
        ' account's QuanXian unless changed.
        setline(New StoreManagement.UserAccount())
        ' A new account needs its GongHao and outlet, which edit mode keeps locked.
        Me.MyTextBox2.ReadOnly = False
        Me.ComboBox2.Enabled = True
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim conn As New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(dbsetting)
        If conn.TryOpen() Then
            If isnewadd Then
                Dim tmp_mx As New StoreManagement.UserAccount()
                tmp_mx = list_val()
                ' Required fields are checked in the order GongHao, name, password, and only the
                ' first empty one is reported.
                If tmp_mx.GongHao.Trim() = "" Then
                    Dim msg As New App.Dialogs.DraggableForm("Message4", "Title1")
                    msg.ShowDialog()
                ElseIf tmp_mx.XingMing.Trim() = "" Then
                    Dim msg As New App.Dialogs.DraggableForm("Message5", "Title1")
                    msg.ShowDialog()
                ElseIf tmp_mx.Password.Trim() = "" Then
                    Dim msg As New App.Dialogs.DraggableForm("Message6", "Title1")
                    msg.ShowDialog()
                ElseIf StaffManagement.StaffDataAccess.CheckLogin(tmp_mx.GongHao, tmp_mx.XingMing, conn.GetMySqlConnection()) Then
                    Dim msg As New App.Dialogs.DraggableForm("Message7", "Title1")
                    msg.ShowDialog()
                ' InsertStaff writes through the shared SecondaryBuffer, which nothing opens; the same
                ' insert runs here on the connection this handler opened.
                ElseIf StaffManagement.StaffDataAccess.SaveStaffRecord(tmp_mx, conn.GetMySqlConnection()) Then
                    ' After SaveStaffRecord succeeds, the list reload starts and the form returns
                    ' to view state with blank fields; getdept_value is not changed, so
                    ' ToolStripButton1 later shows the previously selected record.
                    Me.BackgroundWorker1.WorkerReportsProgress = True
                    Me.BackgroundWorker1.WorkerSupportsCancellation = True
                    If Not BackgroundWorker1.IsBusy Then
                        Me.BackgroundWorker1.RunWorkerAsync()
                    End If
                    Dim msg As New App.Dialogs.DraggableForm("Message8", "Title1")
                    msg.ShowDialog()
                    new_Treeview_changestatle()
                    ToolStripLabel1.Enabled = True
                    ToolStripLabel2.Enabled = True
                    ToolStripButton2.Enabled = True
                    ToolStripButton1.Enabled = False
                    ToolStripButton3.Enabled = False
                    setline(New StoreManagement.UserAccount())
                Else
                    Dim msg As New App.Dialogs.DraggableForm("Message9", "Title1")
                    msg.ShowDialog()
                End If
            Else
                Dim tmp_mx As New StoreManagement.UserAccount()
                tmp_mx = list_val()
                ' The edited values are passed together with the GongHao of the record that was
                ' loaded before editing began.
                If StaffManagement.StaffDataAccess.RemoveStaff(tmp_mx, getdept_value.GongHao, conn.GetMySqlConnection()) Then
                    Me.BackgroundWorker1.WorkerReportsProgress = True
                    Me.BackgroundWorker1.WorkerSupportsCancellation = True
                    If Not BackgroundWorker1.IsBusy Then
                        Me.BackgroundWorker1.RunWorkerAsync()
                    End If
                    Dim msg As New App.Dialogs.DraggableForm("Message10", "Title1")
                    msg.ShowDialog()
                    new_Treeview_changestatle()
                    ToolStripLabel1.Enabled = True
                    ToolStripLabel2.Enabled = True
                    ToolStripButton2.Enabled = True
                    ToolStripButton1.Enabled = False
                    ToolStripButton3.Enabled = False
                    ' The saved values become the new baseline that ToolStripButton1 restores.
                    getdept_value = tmp_mx
                    setline(getdept_value)
                Else
                    Dim msg As New App.Dialogs.DraggableForm("Message11", "Title1")
                    msg.ShowDialog()
                End If
            End If
        End If
        conn.TryClose()
    End Sub

    ''' <summary>
    ''' Handles ListView1's click: loads the clicked row's record by its GongHao column.
    ''' </summary>
    Private Sub TreeView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        Dim conn As App.Sales.Connections.DatabaseConnector = Nothing
        Try
            Dim listhaved As Boolean = ListView1.SelectedItems.Count <> 0 '是否选中了列表中的人员
            If listhaved = True Then
                conn = New App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
                conn.MySqlLink.ApplySettings(dbsetting)
                If conn.TryOpen() Then
                    Dim tmp_mx As New StoreManagement.UserAccount()
                    Dim gonghao As String = ListView1.SelectedItems(0).SubItems(1).Text
                    tmp_mx = StaffManagement.StaffDataAccess.LoadStaffRecord(gonghao, conn.GetMySqlConnection())
                    ' getdept_value is replaced even when the loaded record has an empty GongHao,
                    ' though the form then stays unchanged.
                    getdept_value = tmp_mx
                    If tmp_mx.GongHao <> "" Then
                        setline(tmp_mx)
                        new_Treeview_changestatle()
                        ToolStripLabel1.Enabled = True
                        ToolStripLabel2.Enabled = True
                        ToolStripButton2.Enabled = True
                        ToolStripButton1.Enabled = False
                        ToolStripButton3.Enabled = False
                        ' setyhq reads getdept_value, which is why it is assigned above before
                        ' this call.
                        setyhq()
                    End If
                End If
                conn.TryClose()
            End If
        Catch ex As Exception
            ' Any exception is swallowed after the connection is closed, so a failed load leaves
            ' the form as it was.
            If conn IsNot Nothing Then conn.TryClose()
        End Try

    End Sub

    ''' <summary>
    ''' 按照树形结构设置treeview的选框取值
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setyhq()
        ' All checks are cleared first so the previous record's permissions don't carry over.
        set_treenodes_unselected()
        ' Example: "10,1112," splits into "10", "1112" and a trailing empty entry; "10" checks
        ' root 0, "1112" checks child 2 of root 1, and the empty entry matches neither length and
        ' is skipped.
        Dim vnd As String() = getdept_value.QuanXian.Split(","c)
        Try
            If vnd.Length > 0 Then
                For i As Integer = 0 To vnd.Length - 1
                    If Len(vnd(i)) = 2 Then
                        Try
                            ' A code outside the tree throws on the index and the empty Catch
                            ' drops it, so the remaining codes are still applied.
                            TreeView1.Nodes(CInt(Val(vnd(i))) - 10).Checked = True
                        Catch ex As Exception

                        End Try
                    ElseIf Len(vnd(i)) = 4 Then
                        ' Mid is 1-based: characters 1–2 name the root and 3–4 the child, each
                        ' offset by 10.
                        Dim root_str As String = Mid(vnd(i), 1, 2)
                        Dim child_str As String = Mid(vnd(i), 3, 2)
                        Try
                            TreeView1.Nodes(CInt(Val(root_str)) - 10).Nodes(CInt(Val(child_str)) - 10).Checked = True
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    '得到展示得所有得节点的内容。--有权限的内容
    Private Function show_node() As String
        ' Builds the comma-terminated code list that setyhq decodes; with nothing checked the
        ' result is empty.
        Dim out_strV As String = ""
        For i As Integer = 0 To TreeView1.Nodes.Count - 1
            If TreeView1.Nodes(i).Checked Then
                ' Adding 10 keeps each index at two digits, so root codes have length 2 and child
                ' codes length 4, which is how setyhq tells them apart; this holds for up to 90
                ' roots and 90 children per root.
                out_strV = out_strV & CStr(10 + i) & ","
            End If
            For j As Integer = 0 To TreeView1.Nodes(i).Nodes.Count - 1
                If TreeView1.Nodes(i).Nodes(j).Checked Then
                    out_strV = out_strV & CStr(10 + i) & CStr(10 + j) & ","
                End If
            Next
        Next

        Return out_strV
    End Function

    '设置所有节点的checkbox选框状态为false
    '=======================================================================================================================================
    Private Sub set_treenodes_unselected()
        ' Walks only roots and their direct children, the same two levels that show_node and
        ' setyhq use.
        For i As Integer = 0 To TreeView1.Nodes.Count - 1
            TreeView1.Nodes(i).Checked = False
            For j As Integer = 0 To TreeView1.Nodes(i).Nodes.Count - 1
                TreeView1.Nodes(i).Nodes(j).Checked = False
            Next
        Next
    End Sub

End Class

End Namespace
