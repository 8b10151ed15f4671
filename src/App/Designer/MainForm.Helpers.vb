Imports System.ComponentModel
Imports App.Sales.Connections
Imports SalesRecords
Imports Logistics

Namespace App.Designer
    Partial Friend Class MainForm
        Inherits Form

        ''' <summary>
        ''' Runs as the DoWork handler of _backgroundWorker1, so it executes off the UI thread and
        ''' touches no controls, only form fields. It opens a single connector, then runs three
        ''' independent lookups on it in a fixed order. Each lookup's Boolean result goes into one
        ''' field and its array into another, so a caller reading the fields gets a matching flag
        ''' and array. The connector is closed only after all three reads.
        ''' </summary>
        Private Sub HandleWorkerDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles _backgroundWorker1.DoWork
            ' The three arrays start as Nothing. If a loader leaves its array unassigned, the
            ' matching field (_nameList, _cachedState or _loadedState) is set to Nothing rather
            ' than to an empty array, so readers must check for Nothing.
            Dim names() As String = Nothing
            Dim outlets() As String = Nothing
            Dim provinces() As String = Nothing
            ' The LoadMode argument selects the MySql path of DatabaseConnector. That matches
            ' ApplyLinkSettings below, which casts pm.MySqlLink to a MySQL database type and would
            ' throw InvalidCastException for any other kind of link.
            Dim pm As New DatabaseConnector(cw.ln.LoadMode.MySql)
            ' Settings must be applied before OpenConnector, because TryOpen uses whatever link
            ' configuration is in place at that moment.
            ApplyLinkSettings(pm.MySqlLink, _dataSource2)
            OpenConnector(pm)
            ' ConnectionOf is called again for each query rather than cached. All three loaders
            ' therefore receive whatever connection the connector currently exposes after TryOpen.
            _isPending = Global.DataAccess6.QueryHelper.LoadStringRows(names, ConnectionOf(pm))
            _nameList = names
            ' The flag returned by LoadFirstColumn is stored in _isCached and the filled array in
            ' _cachedState. The two assignments stay paired the same way as the lines above.
            _isCached = Global.ShopData.ShopQueries.LoadFirstColumn(outlets, ConnectionOf(pm))
            _cachedState = outlets
            ' The third lookup follows the same pattern: its result flag goes to _isDirty and its
            ' array to _loadedState.
            _isDirty = Global.DataAccess5.DatabaseGateway.ReadIntoArray(provinces, ConnectionOf(pm))
            _loadedState = provinces
            ' Closing here ends the connector's use for this run. A later run builds a fresh
            ' DatabaseConnector instead of reusing this one.
            CloseConnector(pm)
        End Sub

        ''' <summary>
        ''' Appends one grid row built from a SalesSlip and bumps the on-screen row counter. It
        ''' touches DataGridView1 and Label2, so it must run on the UI thread. The 17 values are
        ''' passed positionally, so their order must match the column order of DataGridView1.
        ''' YeWuYuanDianHua is not among them even though the slip carries it.
        ''' </summary>
        Private Sub AddConsignmentRow(ByVal record As SalesSlip)
            DataGridView1.Rows.Add(record.ReceiptNumber, record.LanShouRiQi, record.ZhongLiang, record.MuDeShengFen, record.FreightAmount, record.DaiShouJinE, record.ArrivalPaymentAmount, record.KuaiJianLeiXing, record.XiaYiWangDianDaiMa, record.XiaYiWangDianMingCheng, record.CaoZuoWangDianDaiMa, record.CaoZuoWangDianMingCheng, record.YeWuYuanGongHao, record.YeWuYuanXingMing, record.CaoZuoYuanGongHao, record.CaoZuoYuanXingMing, record.CaoZuoDianNaoIP)
            ' _elapsedTicks counts rows added through this method, not elapsed time. Example:
            ' starting from 0, three calls leave it at 3 and Label2 showing "3". Rows removed by
            ' other code do not lower it.
            _elapsedTicks += 1
            Label2.Text = CStr(_elapsedTicks)
        End Sub

#Region "controls"
        ''' <summary>
        ''' The shared Set/Get pairs below give code that only holds a MainForm reference read and
        ''' write access to the form's control fields. Assigning _backgroundWorker1 matters more
        ''' than the rest: the Handles clause on HandleWorkerDoWork requires it to be a WithEvents
        ''' field, so setting a new worker moves the DoWork subscription to that instance and drops
        ''' it from the old one.
        ''' </summary>
        Friend Shared Sub SetBackgroundWorker1(ByVal form As MainForm, ByVal value As BackgroundWorker)
            form._backgroundWorker1 = value
        End Sub

        Friend Shared Sub SetBackgroundWorker3(ByVal form As MainForm, ByVal value As BackgroundWorker)
            form._backgroundWorker3 = value
        End Sub

        Friend Shared Sub SetBackgroundWorker2(ByVal form As MainForm, ByVal value As BackgroundWorker)
            form._backgroundWorker2 = value
        End Sub

        Friend Shared Function GetBackgroundWorker1(ByVal form As MainForm) As BackgroundWorker
            Return form._backgroundWorker1
        End Function

        ''' <summary>
        ''' Stores the ToolTip in _toolTip. SetToolTipText later needs this same instance to attach
        ''' text to controls.
        ''' </summary>
        Friend Shared Sub ConfigureToolTip(ByVal form As MainForm, ByVal value As ToolTip)
            form._toolTip = value
        End Sub

        Friend Shared Function GetToolTip(ByVal form As MainForm) As ToolTip
            Return form._toolTip
        End Function

        ''' <summary>
        ''' The timer is held in _refreshTimer. GetRefreshTimer returns that same field, and
        ''' SetTimerEnabled operates on the returned instance.
        ''' </summary>
        Friend Shared Sub ConfigureTimer(ByVal form As MainForm, ByVal value As Timer)
            form._refreshTimer = value
        End Sub

        Friend Shared Function GetRefreshTimer(ByVal form As MainForm) As Timer
            Return form._refreshTimer
        End Function

        Friend Shared Sub SetContextMenuStrip1(ByVal form As MainForm, ByVal value As ContextMenuStrip)
            form._contextMenuStrip1 = value
        End Sub

        Friend Shared Function GetContextMenuStrip1(ByVal form As MainForm) As ContextMenuStrip
            Return form._contextMenuStrip1
        End Function

        Friend Shared Sub SetContextMenuStrip2(ByVal form As MainForm, ByVal value As ContextMenuStrip)
            form._contextMenuStrip2 = value
        End Sub

        Friend Shared Function GetContextMenuStrip2(ByVal form As MainForm) As ContextMenuStrip
            Return form._contextMenuStrip2
        End Function

        ''' <summary>
        ''' The Delete menu item is kept in _deleteMenuItem. The accessor names keep the
        ''' DeleteToolStripMenuItem wording while the field name differs.
        ''' </summary>
        Friend Shared Sub SetDeleteToolStripMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
            form._deleteMenuItem = value
        End Sub

        Friend Shared Function GetDeleteToolStripMenuItem(ByVal form As MainForm) As ToolStripMenuItem
            Return form._deleteMenuItem
        End Function

        Friend Shared Sub SetCheckBox3(ByVal form As MainForm, ByVal value As CheckBox)
            form._checkBox3 = value
        End Sub

        Friend Shared Function GetCheckBox3(ByVal form As MainForm) As CheckBox
            Return form._checkBox3
        End Function

        Friend Shared Sub SetPanel1(ByVal form As MainForm, ByVal value As Panel)
            form._panel1 = value
        End Sub

        Friend Shared Function GetPanel1(ByVal form As MainForm) As Panel
            Return form._panel1
        End Function

        ''' <summary>
        ''' Panel2, Panel4, GroupBox1, TextBox1 and several others are assigned as members named
        ''' like the accessor. Others go to underscore fields with different names, such as Panel3
        ''' to _bottomPanel and GroupBox2 to _detailsGroup.
        ''' </summary>
        Friend Shared Sub SetPanel2(ByVal form As MainForm, ByVal value As Panel)
            form.Panel2 = value
        End Sub

        Friend Shared Function GetPanel2(ByVal form As MainForm) As Panel
            Return form.Panel2
        End Function

        ''' <summary>
        ''' "Panel3" in the accessor name maps to the _bottomPanel field. Code searching for a
        ''' Panel3 member will not find it.
        ''' </summary>
        Friend Shared Sub SetPanel3(ByVal form As MainForm, ByVal value As Panel)
            form._bottomPanel = value
        End Sub

        Friend Shared Function GetPanel3(ByVal form As MainForm) As Panel
            Return form._bottomPanel
        End Function

        Friend Shared Sub SetPanel4(ByVal form As MainForm, ByVal value As Panel)
            form.Panel4 = value
        End Sub

        Friend Shared Function GetPanel4(ByVal form As MainForm) As Panel
            Return form.Panel4
        End Function

        Friend Shared Sub SetGroupBox1(ByVal form As MainForm, ByVal value As GroupBox)
            form.GroupBox1 = value
        End Sub

        Friend Shared Function GetGroupBox1(ByVal form As MainForm) As GroupBox
            Return form.GroupBox1
        End Function

        ''' <summary>
        ''' GroupBox2 is stored in _detailsGroup, so the accessor number and the field name do not
        ''' line up.
        ''' </summary>
        Friend Shared Sub SetGroupBox2(ByVal form As MainForm, ByVal value As GroupBox)
            form._detailsGroup = value
        End Sub

        Friend Shared Function GetGroupBox2(ByVal form As MainForm) As GroupBox
            Return form._detailsGroup
        End Function

        Friend Shared Sub SetTextBox1(ByVal form As MainForm, ByVal value As TextBox)
            form.TextBox1 = value
        End Sub

        Friend Shared Function GetTextBox1(ByVal form As MainForm) As TextBox
            Return form.TextBox1
        End Function

        Friend Shared Sub SetTextBox2(ByVal form As MainForm, ByVal value As TextBox)
            form._textBox2 = value
        End Sub

        Friend Shared Function GetTextBox2(ByVal form As MainForm) As TextBox
            Return form._textBox2
        End Function

        ''' <summary>
        ''' TextBox3, TextBox6, TextBox7 and TextBox8 are PromptTextBox controls, not plain TextBox.
        ''' Only those four accept SetExtendedText, SetExtendedFlag and SetExtendedMode.
        ''' </summary>
        Friend Shared Sub SetTextBox3(ByVal form As MainForm, ByVal value As Global.Widgets3.PromptTextBox)
            form._textBox3 = value
        End Sub

        Friend Shared Function GetTextBox3(ByVal form As MainForm) As Global.Widgets3.PromptTextBox
            Return form._textBox3
        End Function

        ''' <summary>
        ''' Despite its name, TextBox4 is typed as a ComboBox. Use the combo helpers (GetComboItems,
        ''' GetComboBoxText) with it, not the TextBoxBase helpers such as SetTextBoxMaxLength.
        ''' </summary>
        Friend Shared Sub SetTextBox4(ByVal form As MainForm, ByVal value As ComboBox)
            form.TextBox4 = value
        End Sub

        Friend Shared Function GetTextBox4(ByVal form As MainForm) As ComboBox
            Return form.TextBox4
        End Function

        Friend Shared Sub SetTextBox5(ByVal form As MainForm, ByVal value As TextBox)
            form.TextBox5 = value
        End Sub

        Friend Shared Function GetTextBox5(ByVal form As MainForm) As TextBox
            Return form.TextBox5
        End Function

        Friend Shared Sub SetTextBox6(ByVal form As MainForm, ByVal value As Global.Widgets3.PromptTextBox)
            form.TextBox6 = value
        End Sub

        Friend Shared Function GetTextBox6(ByVal form As MainForm) As Global.Widgets3.PromptTextBox
            Return form.TextBox6
        End Function

        Friend Shared Sub SetTextBox7(ByVal form As MainForm, ByVal value As Global.Widgets3.PromptTextBox)
            form.TextBox7 = value
        End Sub

        Friend Shared Function GetTextBox7(ByVal form As MainForm) As Global.Widgets3.PromptTextBox
            Return form.TextBox7
        End Function

        Friend Shared Sub SetTextBox8(ByVal form As MainForm, ByVal value As Global.Widgets3.PromptTextBox)
            form.TextBox8 = value
        End Sub

        Friend Shared Function GetTextBox8(ByVal form As MainForm) As Global.Widgets3.PromptTextBox
            Return form.TextBox8
        End Function

        Friend Shared Sub SetComboBox1(ByVal form As MainForm, ByVal value As ComboBox)
            form.ComboBox1 = value
        End Sub

        Friend Shared Function GetComboBox1(ByVal form As MainForm) As ComboBox
            Return form.ComboBox1
        End Function

        Friend Shared Sub SetComboBox2(ByVal form As MainForm, ByVal value As ComboBox)
            form.ComboBox2 = value
        End Sub

        Friend Shared Function GetComboBox2(ByVal form As MainForm) As ComboBox
            Return form.ComboBox2
        End Function

        ''' <summary>
        ''' The "ComboBox4" accessors read and write the _comboBox42 field.
        ''' </summary>
        Friend Shared Sub SetComboBox4(ByVal form As MainForm, ByVal value As ComboBox)
            form._comboBox42 = value
        End Sub

        Friend Shared Function GetComboBox4(ByVal form As MainForm) As ComboBox
            Return form._comboBox42
        End Function

        Friend Shared Sub SetLabel1(ByVal form As MainForm, ByVal value As Label)
            form.Label1 = value
        End Sub

        Friend Shared Function GetLabel1(ByVal form As MainForm) As Label
            Return form.Label1
        End Function

        Friend Shared Sub SetLabel2(ByVal form As MainForm, ByVal value As Label)
            form.Label2 = value
        End Sub

        Friend Shared Function GetLabel2(ByVal form As MainForm) As Label
            Return form.Label2
        End Function

        Friend Shared Sub SetLabel3(ByVal form As MainForm, ByVal value As Label)
            form.Label3 = value
        End Sub

        Friend Shared Function GetLabel3(ByVal form As MainForm) As Label
            Return form.Label3
        End Function

        Friend Shared Sub SetLabel4(ByVal form As MainForm, ByVal value As Label)
            form.Label4 = value
        End Sub

        Friend Shared Function GetLabel4(ByVal form As MainForm) As Label
            Return form.Label4
        End Function

        Friend Shared Sub SetLabel5(ByVal form As MainForm, ByVal value As Label)
            form._label5 = value
        End Sub

        Friend Shared Function GetLabel5(ByVal form As MainForm) As Label
            Return form._label5
        End Function

        Friend Shared Sub SetLabel6(ByVal form As MainForm, ByVal value As Label)
            form._label6 = value
        End Sub

        Friend Shared Function GetLabel6(ByVal form As MainForm) As Label
            Return form._label6
        End Function

        Friend Shared Sub SetLabel7(ByVal form As MainForm, ByVal value As Label)
            form._label7 = value
        End Sub

        Friend Shared Function GetLabel7(ByVal form As MainForm) As Label
            Return form._label7
        End Function

        Friend Shared Sub SetLabel8(ByVal form As MainForm, ByVal value As Label)
            form._label8 = value
        End Sub

        Friend Shared Function GetLabel8(ByVal form As MainForm) As Label
            Return form._label8
        End Function

        Friend Shared Sub SetLabel9(ByVal form As MainForm, ByVal value As Label)
            form.Label9 = value
        End Sub

        Friend Shared Function GetLabel9(ByVal form As MainForm) As Label
            Return form.Label9
        End Function

        Friend Shared Sub SetLabel10(ByVal form As MainForm, ByVal value As Label)
            form._label10 = value
        End Sub

        Friend Shared Function GetLabel10(ByVal form As MainForm) As Label
            Return form._label10
        End Function

        Friend Shared Sub SetLabel11(ByVal form As MainForm, ByVal value As Label)
            form.Label11 = value
        End Sub

        Friend Shared Function GetLabel11(ByVal form As MainForm) As Label
            Return form.Label11
        End Function

        Friend Shared Sub SetLabel12(ByVal form As MainForm, ByVal value As Label)
            form.Label12 = value
        End Sub

        Friend Shared Function GetLabel12(ByVal form As MainForm) As Label
            Return form.Label12
        End Function

        Friend Shared Sub SetLinkLabel1(ByVal form As MainForm, ByVal value As LinkLabel)
            form.LinkLabel1 = value
        End Sub

        Friend Shared Function GetLinkLabel1(ByVal form As MainForm) As LinkLabel
            Return form.LinkLabel1
        End Function

        Friend Shared Sub SetLinkLabel2(ByVal form As MainForm, ByVal value As LinkLabel)
            form.LinkLabel2 = value
        End Sub

        Friend Shared Function GetLinkLabel2(ByVal form As MainForm) As LinkLabel
            Return form.LinkLabel2
        End Function

        Friend Shared Sub SetSplitter1(ByVal form As MainForm, ByVal value As Splitter)
            form.Splitter1 = value
        End Sub

        Friend Shared Function GetSplitter1(ByVal form As MainForm) As Splitter
            Return form.Splitter1
        End Function

        Friend Shared Sub SetSplitter2(ByVal form As MainForm, ByVal value As Splitter)
            form.Splitter2 = value
        End Sub

        Friend Shared Function GetSplitter2(ByVal form As MainForm) As Splitter
            Return form.Splitter2
        End Function

        ''' <summary>
        ''' MtSplitter1 is a ThreeDSplitter, the type that the SetKhAae* helpers further down
        ''' configure.
        ''' </summary>
        Friend Shared Sub SetMtSplitter1(ByVal form As MainForm, ByVal value As Global.SplitterControls.ThreeDSplitter)
            form.MtSplitter1 = value
        End Sub

        Friend Shared Function GetMtSplitter1(ByVal form As MainForm) As Global.SplitterControls.ThreeDSplitter
            Return form.MtSplitter1
        End Function

        ''' <summary>
        ''' DataGridView1 is the grid that AddConsignmentRow appends to. Replacing it through this
        ''' setter sends later rows to the new grid.
        ''' </summary>
        Friend Shared Sub SetDataGridView1(ByVal form As MainForm, ByVal value As DataGridView)
            form.DataGridView1 = value
        End Sub

        Friend Shared Function GetDataGridView1(ByVal form As MainForm) As DataGridView
            Return form.DataGridView1
        End Function
#End Region

#Region "designer setters"
        ''' <summary>
        ''' Returns the live child collection, not a copy. Adding to the result through AddControl
        ''' changes the control tree directly.
        ''' </summary>
        Friend Shared Function GetControls(ByVal control As Control) As Control.ControlCollection
            Return control.Controls
        End Function

        Friend Shared Sub AddControl(ByVal controls As Control.ControlCollection, ByVal child As Control)
            controls.Add(child)
        End Sub

        ''' <summary>
        ''' Pair each SuspendControlLayout with ResumeControlLayout on the same control. Otherwise
        ''' layout stays suspended and later size or dock changes are not applied.
        ''' </summary>
        Friend Shared Sub SuspendControlLayout(ByVal control As Control)
            control.SuspendLayout()
        End Sub

        ''' <summary>
        ''' With performLayout False, pending layout is deferred until PerformControlLayout or the
        ''' next layout pass. With True, it runs immediately.
        ''' </summary>
        Friend Shared Sub ResumeControlLayout(ByVal control As Control, ByVal performLayout As Boolean)
            control.ResumeLayout(performLayout)
        End Sub

        Friend Shared Sub PerformControlLayout(ByVal control As Control)
            control.PerformLayout()
        End Sub

        ''' <summary>
        ''' The target must implement ISupportInitialize, or DirectCast throws InvalidCastException.
        ''' Each BeginInitialize should be matched by EndInitialization on the same object.
        ''' </summary>
        Friend Shared Sub BeginInitialize(ByVal target As Object)
            DirectCast(target, ISupportInitialize).BeginInit()
        End Sub

        ''' <summary>
        ''' EndInit is where an ISupportInitialize component applies the properties set since
        ''' BeginInit. It belongs after all configuration of that object.
        ''' </summary>
        Friend Shared Sub EndInitialization(ByVal target As Object)
            DirectCast(target, ISupportInitialize).EndInit()
        End Sub

        ''' <summary>
        ''' The layout helpers from here take the base Control type, so one method serves panels,
        ''' labels, grids and splitters alike.
        ''' </summary>
        Friend Shared Sub SetControlAnchor(ByVal control As Control, ByVal value As AnchorStyles)
            control.Anchor = value
        End Sub

        Friend Shared Sub SetControlBackColor(ByVal control As Control, ByVal value As Color)
            control.BackColor = value
        End Sub

        Friend Shared Sub SetControlContextMenuStrip(ByVal control As Control, ByVal value As ContextMenuStrip)
            control.ContextMenuStrip = value
        End Sub

        Friend Shared Sub SetControlCursor(ByVal control As Control, ByVal value As Cursor)
            control.Cursor = value
        End Sub

        Friend Shared Sub SetControlDock(ByVal control As Control, ByVal value As DockStyle)
            control.Dock = value
        End Sub

        Friend Shared Sub SetControlEnabled(ByVal control As Control, ByVal value As Boolean)
            control.Enabled = value
        End Sub

        Friend Shared Sub SetControlFont(ByVal control As Control, ByVal value As Font)
            control.Font = value
        End Sub

        Friend Shared Sub SetControlForeColor(ByVal control As Control, ByVal value As Color)
            control.ForeColor = value
        End Sub

        Friend Shared Sub SetControlLocation(ByVal control As Control, ByVal value As Point)
            control.Location = value
        End Sub

        Friend Shared Sub SetControlName(ByVal control As Control, ByVal value As String)
            control.Name = value
        End Sub

        Friend Shared Sub SetControlSize(ByVal control As Control, ByVal value As Size)
            control.Size = value
        End Sub

        Friend Shared Sub SetControlTabIndex(ByVal control As Control, ByVal value As Integer)
            control.TabIndex = value
        End Sub

        ''' <summary>
        ''' AutoScaleDimensions records the size the form was laid out at. Together with
        ''' AutoScaleMode, WinForms uses it to scale child controls on screens with a different font
        ''' or DPI.
        ''' </summary>
        Friend Shared Sub SetAutoScaleDimensions(ByVal form As Form, ByVal value As SizeF)
            form.AutoScaleDimensions = value
        End Sub

        Friend Shared Sub SetAutoScaleMode(ByVal form As Form, ByVal value As AutoScaleMode)
            form.AutoScaleMode = value
        End Sub

        Friend Shared Sub SetFormBackColor(ByVal form As Form, ByVal value As Color)
            form.BackColor = value
        End Sub

        Friend Shared Sub SetFormClientSize(ByVal form As Form, ByVal value As Size)
            form.ClientSize = value
        End Sub

        Friend Shared Sub SetFormText(ByVal form As Form, ByVal value As String)
            form.Text = value
        End Sub

        Friend Shared Function GetToolStripItems(ByVal strip As ToolStrip) As ToolStripItemCollection
            Return strip.Items
        End Function

        ''' <summary>
        ''' AddRange appends the items in array order. The first array element becomes the first new
        ''' item in the strip or menu.
        ''' </summary>
        Friend Shared Sub AddToolStripItems(ByVal items As ToolStripItemCollection, ByVal values As ToolStripItem())
            items.AddRange(values)
        End Sub

        Friend Shared Sub SetToolStripItemName(ByVal item As ToolStripItem, ByVal value As String)
            item.Name = value
        End Sub

        Friend Shared Sub SetToolStripItemSize(ByVal item As ToolStripItem, ByVal value As Size)
            item.Size = value
        End Sub

        Friend Shared Sub SetToolStripItemText(ByVal item As ToolStripItem, ByVal value As String)
            item.Text = value
        End Sub

        ''' <summary>
        ''' Tool tip text is stored per control on the given ToolTip. Calling this again for the
        ''' same control replaces the earlier text.
        ''' </summary>
        Friend Shared Sub SetToolTipText(ByVal toolTip As ToolTip, ByVal control As Control, ByVal value As String)
            toolTip.SetToolTip(control, value)
        End Sub

        Friend Shared Sub SetButtonAutoSize(ByVal button As ButtonBase, ByVal value As Boolean)
            button.AutoSize = value
        End Sub

        Friend Shared Sub SetButtonBackColor(ByVal button As ButtonBase, ByVal value As Color)
            button.BackColor = value
        End Sub

        Friend Shared Sub SetButtonText(ByVal button As ButtonBase, ByVal value As String)
            button.Text = value
        End Sub

        ''' <summary>
        ''' With UseVisualStyleBackColor True the visual-style background is drawn, so a BackColor
        ''' set through SetButtonBackColor may not show.
        ''' </summary>
        Friend Shared Sub SetButtonUseVisualStyle(ByVal button As ButtonBase, ByVal value As Boolean)
            button.UseVisualStyleBackColor = value
        End Sub

        Friend Shared Sub SetCheckBoxChecked(ByVal checkBox As CheckBox, ByVal value As Boolean)
            checkBox.Checked = value
        End Sub

        ''' <summary>
        ''' Setting CheckState also updates Checked: Checked and Indeterminate both read as Checked
        ''' = True.
        ''' </summary>
        Friend Shared Sub SetCheckBoxCheckState(ByVal checkBox As CheckBox, ByVal value As CheckState)
            checkBox.CheckState = value
        End Sub

        Friend Shared Sub SetGroupBoxTabStop(ByVal groupBox As GroupBox, ByVal value As Boolean)
            groupBox.TabStop = value
        End Sub

        Friend Shared Sub SetLabelAutoSize(ByVal label As Label, ByVal value As Boolean)
            label.AutoSize = value
        End Sub

        Friend Shared Sub SetLabelText(ByVal label As Label, ByVal value As String)
            label.Text = value
        End Sub

        Friend Shared Sub SetLabelTextAlign(ByVal label As Label, ByVal value As ContentAlignment)
            label.TextAlign = value
        End Sub

        Friend Shared Sub SetLinkLabelTabStop(ByVal label As LinkLabel, ByVal value As Boolean)
            label.TabStop = value
        End Sub

        Friend Shared Sub SetLinkLabelText(ByVal label As LinkLabel, ByVal value As String)
            label.Text = value
        End Sub

        Friend Shared Sub SetListFormattingEnabled(ByVal list As ListControl, ByVal value As Boolean)
            list.FormattingEnabled = value
        End Sub

        Friend Shared Function GetComboItems(ByVal comboBox As ComboBox) As ComboBox.ObjectCollection
            Return comboBox.Items
        End Function

        ''' <summary>
        ''' Items are appended in array order. Existing entries are not cleared first, so repeated
        ''' calls can produce duplicates.
        ''' </summary>
        Friend Shared Sub AddComboItems(ByVal items As ComboBox.ObjectCollection, ByVal values As Object())
            items.AddRange(values)
        End Sub

        ''' <summary>
        ''' value is converted with CStr before assignment. A non-string argument such as the number
        ''' 5 becomes the text "5".
        ''' </summary>
        Friend Shared Sub SetComboText(ByVal comboBox As ComboBox, ByVal value As Object)
            comboBox.Text = CStr(value)
        End Sub

        Friend Shared Sub SetTextBoxMaxLength(ByVal textBox As TextBoxBase, ByVal value As Integer)
            textBox.MaxLength = value
        End Sub

        Friend Shared Sub SetTextBoxReadOnly(ByVal textBox As TextBoxBase, ByVal value As Boolean)
            textBox.ReadOnly = value
        End Sub

        Friend Shared Sub SetTextBoxShortcutsEnabled(ByVal textBox As TextBoxBase, ByVal value As Boolean)
            textBox.ShortcutsEnabled = value
        End Sub

        ''' <summary>
        ''' These three helpers set PromptTextBox's HintText, HintEnabled and DataType. They can
        ''' only be used on the PromptTextBox fields.
        ''' </summary>
        Friend Shared Sub SetExtendedText(ByVal textBox As Global.Widgets3.PromptTextBox, ByVal value As String)
            textBox.HintText = value
        End Sub

        Friend Shared Sub SetExtendedFlag(ByVal textBox As Global.Widgets3.PromptTextBox, ByVal value As Boolean)
            textBox.HintEnabled = value
        End Sub

        Friend Shared Sub SetExtendedMode(ByVal textBox As Global.Widgets3.PromptTextBox, ByVal value As Global.Widgets3.PromptTextBox.TextDataType)
            textBox.DataType = value
        End Sub

        Friend Shared Sub SetSplitterDock(ByVal splitter As Splitter, ByVal value As DockStyle)
            splitter.Dock = value
        End Sub

        Friend Shared Sub SetSplitterTabStop(ByVal splitter As Splitter, ByVal value As Boolean)
            splitter.TabStop = value
        End Sub

        ''' <summary>
        ''' The four SetKhAae* helpers each assign one appearance property of a ThreeDSplitter:
        ''' SeparatorLightColor, SeparatorDarkColor, OutlineColor and GradientAngle. The angle is
        ''' passed through as a Single without range checks here.
        ''' </summary>
        Friend Shared Sub SetKhAaeoColor(ByVal splitter As Global.SplitterControls.ThreeDSplitter, ByVal value As Color)
            splitter.SeparatorLightColor = value
        End Sub

        Friend Shared Sub SetKhAaepColor(ByVal splitter As Global.SplitterControls.ThreeDSplitter, ByVal value As Color)
            splitter.SeparatorDarkColor = value
        End Sub

        Friend Shared Sub SetKhAaeqColor(ByVal splitter As Global.SplitterControls.ThreeDSplitter, ByVal value As Color)
            splitter.OutlineColor = value
        End Sub

        Friend Shared Sub SetKhAaesValue(ByVal splitter As Global.SplitterControls.ThreeDSplitter, ByVal value As Single)
            splitter.GradientAngle = value
        End Sub

        Friend Shared Sub SetAllowUserToAddRows(ByVal grid As DataGridView, ByVal value As Boolean)
            grid.AllowUserToAddRows = value
        End Sub

        Friend Shared Sub SetAllowUserToDeleteRows(ByVal grid As DataGridView, ByVal value As Boolean)
            grid.AllowUserToDeleteRows = value
        End Sub

        Friend Shared Sub SetAllowUserToResizeRows(ByVal grid As DataGridView, ByVal value As Boolean)
            grid.AllowUserToResizeRows = value
        End Sub

        Friend Shared Sub SetCellStyleBackColor(ByVal style As DataGridViewCellStyle, ByVal value As Color)
            style.BackColor = value
        End Sub

        ''' <summary>
        ''' The alternating-row style overrides the default cell style on every second row.
        ''' </summary>
        Friend Shared Sub SetAlternatingRowsCellStyle(ByVal grid As DataGridView, ByVal value As DataGridViewCellStyle)
            grid.AlternatingRowsDefaultCellStyle = value
        End Sub

        Friend Shared Sub SetGridBackgroundColor(ByVal grid As DataGridView, ByVal value As Color)
            grid.BackgroundColor = value
        End Sub

        Friend Shared Sub SetGridBorderStyle(ByVal grid As DataGridView, ByVal value As BorderStyle)
            grid.BorderStyle = value
        End Sub

        Friend Shared Sub SetClipboardCopyMode(ByVal grid As DataGridView, ByVal value As DataGridViewClipboardCopyMode)
            grid.ClipboardCopyMode = value
        End Sub

        Friend Shared Sub SetColumnHeadersHeight(ByVal grid As DataGridView, ByVal value As Integer)
            grid.ColumnHeadersHeight = value
        End Sub

        Friend Shared Sub SetColumnHeadersHeightSizeMode(ByVal grid As DataGridView, ByVal value As DataGridViewColumnHeadersHeightSizeMode)
            grid.ColumnHeadersHeightSizeMode = value
        End Sub

        Friend Shared Sub SetGridColor(ByVal grid As DataGridView, ByVal value As Color)
            grid.GridColor = value
        End Sub

        Friend Shared Sub SetMultiSelect(ByVal grid As DataGridView, ByVal value As Boolean)
            grid.MultiSelect = value
        End Sub

        Friend Shared Sub SetReadOnly(ByVal grid As DataGridView, ByVal value As Boolean)
            grid.ReadOnly = value
        End Sub

        Friend Shared Sub SetRowHeadersWidthSizeMode(ByVal grid As DataGridView, ByVal value As DataGridViewRowHeadersWidthSizeMode)
            grid.RowHeadersWidthSizeMode = value
        End Sub

        ''' <summary>
        ''' RowTemplate is applied to rows created after it is changed. A height set through
        ''' SetRowHeight on the template does not resize rows already in the grid.
        ''' </summary>
        Friend Shared Function GetRowTemplate(ByVal grid As DataGridView) As DataGridViewRow
            Return grid.RowTemplate
        End Function

        Friend Shared Sub SetRowHeight(ByVal row As DataGridViewRow, ByVal value As Integer)
            row.Height = value
        End Sub

        Friend Shared Sub SetSelectionMode(ByVal grid As DataGridView, ByVal value As DataGridViewSelectionMode)
            grid.SelectionMode = value
        End Sub

        Friend Shared Function GetTransparentColor() As Color
            Return Color.Transparent
        End Function

        Friend Shared Function GetBlueColor() As Color
            Return Color.Blue
        End Function

        Friend Shared Function GetWhiteColor() As Color
            Return Color.White
        End Function

        Friend Shared Function GetButtonHighlightColor() As Color
            Return SystemColors.ButtonHighlight
        End Function

        Friend Shared Function GetGradientActiveCaptionColor() As Color
            Return SystemColors.GradientActiveCaption
        End Function

        ''' <summary>
        ''' Builds an opaque color (alpha 255). Each component must be in 0–255, or Color.FromArgb
        ''' throws ArgumentException. Example: (255, 255, 255) equals white.
        ''' </summary>
        Friend Shared Function CreateColorFromArgb(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
            Return Color.FromArgb(red, green, blue)
        End Function

        Friend Shared Function GetSizeNSCursor() As Cursor
            Return Cursors.SizeNS
        End Function
#End Region

#Region "runtime"
        ''' <summary>
        ''' Enabled True starts the WinForms timer ticking on the UI thread, and False stops it.
        ''' </summary>
        Friend Shared Sub SetTimerEnabled(ByVal timer As Timer, ByVal value As Boolean)
            timer.Enabled = value
        End Sub

        ''' <summary>
        ''' The argument must be a Form, or DirectCast throws. ShowDialog blocks the calling code
        ''' until the dialog closes, then returns the DialogResult it was closed with.
        ''' </summary>
        Friend Shared Function ShowFormDialog(ByVal form As Object) As DialogResult
            Return DirectCast(form, Form).ShowDialog()
        End Function

        Friend Shared Sub FocusControl(ByVal control As Control)
            control.Focus()
        End Sub

        Friend Shared Function IsCheckBoxChecked(ByVal checkBox As CheckBox) As Boolean
            Return checkBox.Checked
        End Function

        ''' <summary>
        ''' Takes any Control, so it also reads the text of ComboBox and PromptTextBox fields, not
        ''' only TextBox.
        ''' </summary>
        Friend Shared Function GetTextBoxText(ByVal control As Control) As String
            Return control.Text
        End Function

        ''' <summary>
        ''' value goes through CStr, so a Decimal such as 12.5 is written using the current
        ''' culture's formatting.
        ''' </summary>
        Friend Shared Sub SetTextBoxText(ByVal control As Control, ByVal value As Object)
            control.Text = CStr(value)
        End Sub

        Friend Shared Function GetComboBoxText(ByVal comboBox As ComboBox) As String
            Return comboBox.Text
        End Function

        ''' <summary>
        ''' Used together with SetSelectionLength to place the caret or select text. Example: start
        ''' 0 and length equal to the text length selects everything.
        ''' </summary>
        Friend Shared Sub SetSelectionStart(ByVal textBox As TextBoxBase, ByVal value As Integer)
            textBox.SelectionStart = value
        End Sub

        Friend Shared Sub SetSelectionLength(ByVal textBox As TextBoxBase, ByVal value As Integer)
            textBox.SelectionLength = value
        End Sub

        ''' <summary>
        ''' GetKeyChar and SetKeyHandled serve KeyPress filtering. Setting Handled to True stops the
        ''' character from reaching the control, which together with IsDigitChar can reject
        ''' non-digit keys.
        ''' </summary>
        Friend Shared Function GetKeyChar(ByVal e As KeyPressEventArgs) As Char
            Return e.KeyChar
        End Function

        Friend Shared Sub SetKeyHandled(ByVal e As KeyPressEventArgs, ByVal value As Boolean)
            e.Handled = value
        End Sub

        Friend Shared Function GetColumns(ByVal grid As DataGridView) As DataGridViewColumnCollection
            Return grid.Columns
        End Function

        ''' <summary>
        ''' Clearing columns also removes the cells of existing rows, so it belongs before AddColumn
        ''' calls that rebuild the layout.
        ''' </summary>
        Friend Shared Sub ClearColumns(ByVal columns As DataGridViewColumnCollection)
            columns.Clear()
        End Sub

        ''' <summary>
        ''' columns.Add(name, headerText) creates a text-box column whose Name is used for lookups
        ''' and whose HeaderText is what users see.
        ''' </summary>
        Friend Shared Sub AddColumn(ByVal columns As DataGridViewColumnCollection, ByVal name As String, ByVal headerText As String)
            columns.Add(name, headerText)
        End Sub

        ''' <summary>
        ''' Binding a DataSource makes the grid generate or fill rows from that source. Rows added
        ''' by hand through AddConsignmentRow cannot be mixed with a bound source.
        ''' </summary>
        Friend Shared Sub SetDataSource(ByVal grid As DataGridView, ByVal value As Object)
            grid.DataSource = value
        End Sub

        ''' <summary>
        ''' CurrentCell is Nothing when the grid has no current cell, for example when it is empty.
        ''' Passing that straight to GetCellRowIndex then throws NullReferenceException.
        ''' </summary>
        Friend Shared Function GetCurrentCell(ByVal grid As DataGridView) As DataGridViewCell
            Return grid.CurrentCell
        End Function

        ''' <summary>
        ''' The row index returned here is the value GetGridRowAt expects, so the current cell's row
        ''' can be turned into a SalesSlip.
        ''' </summary>
        Friend Shared Function GetCellRowIndex(ByVal cell As DataGridViewCell) As Integer
            Return cell.RowIndex
        End Function

        Friend Shared Function GetDataGridRows(ByVal grid As DataGridView) As DataGridViewRowCollection
            Return grid.Rows
        End Function

        ''' <summary>
        ''' index must be between 0 and Count - 1, or the collection throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Friend Shared Function GetRowAt(ByVal rows As DataGridViewRowCollection, ByVal index As Integer) As DataGridViewRow
            Return rows(index)
        End Function

        ''' <summary>
        ''' Removing a row shifts every later row index down by one. A saved index from
        ''' GetCellRowIndex points at a different row afterwards.
        ''' </summary>
        Friend Shared Sub RemoveGridRowAt(ByVal rows As DataGridViewRowCollection, ByVal index As Integer)
            rows.RemoveAt(index)
        End Sub

        Friend Shared Function GetRowCells(ByVal row As DataGridViewRow) As DataGridViewCellCollection
            Return row.Cells
        End Function

        ''' <summary>
        ''' Cell positions follow the column order that AddConsignmentRow fills. For example, index
        ''' 0 holds ReceiptNumber and index 2 holds ZhongLiang.
        ''' </summary>
        Friend Shared Function GetCellAt(ByVal cells As DataGridViewCellCollection, ByVal index As Integer) As DataGridViewCell
            Return cells(index)
        End Function

        Friend Shared Function GetCellValue(ByVal cell As DataGridViewCell) As Object
            Return cell.Value
        End Function

        ''' <summary>
        ''' CStr on a cell value converts dates and decimals using the current culture. A DBNull
        ''' value throws InvalidCastException.
        ''' </summary>
        Friend Shared Function ToText(ByVal value As Object) As String
            Return CStr(value)
        End Function

        ''' <summary>
        ''' CDate accepts Date values directly and parses strings with the current culture. Text
        ''' that is not a date throws InvalidCastException. ParseAcceptanceDate below does the same
        ''' conversion.
        ''' </summary>
        Friend Shared Function ToDateValue(ByVal value As Object) As Date
            Return CDate(value)
        End Function

        ''' <summary>
        ''' CDec parses strings with the current culture. Example: "12.5" gives 12.5D under a
        ''' period-decimal culture, while an empty string throws InvalidCastException.
        ''' </summary>
        Friend Shared Function ToDecimalValue(ByVal value As Object) As Decimal
            Return CDec(value)
        End Function

        Friend Shared Function DecimalToText(ByVal value As Decimal) As String
            Return CStr(value)
        End Function

        Friend Shared Function ConvertIntToString(ByVal value As Integer) As String
            Return CStr(value)
        End Function

        Friend Shared Function CharToText(ByVal value As Char) As String
            Return CStr(value)
        End Function

        ''' <summary>
        ''' Char.IsDigit is true for any Unicode decimal digit, so full-width digits pass as well as
        ''' '0'–'9'.
        ''' </summary>
        Friend Shared Function IsDigitChar(ByVal value As Char) As Boolean
            Return Char.IsDigit(value)
        End Function

        ''' <summary>
        ''' Returns -1, 0 or 1, and treats Nothing as an empty string. With textCompare True case is
        ''' ignored: ("abc", "ABC", True) gives 0, while ("abc", "ABC", False) does not.
        ''' </summary>
        Friend Shared Function CompareStrings(ByVal first As Object, ByVal second As Object, ByVal textCompare As Boolean) As Integer
            Return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(CStr(first), CStr(second), textCompare)
        End Function

        ''' <summary>
        ''' InStr is 1-based and returns 0 when value is not found. Example: ("A-B", "-") gives 2
        ''' and ("AB", "-") gives 0.
        ''' </summary>
        Friend Shared Function FindTextIndex(ByVal text As Object, ByVal value As Object, ByVal compare As CompareMethod) As Integer
            Return InStr(CStr(text), CStr(value), compare)
        End Function

        ''' <summary>
        ''' GetStringLength and GetVisualLength return the same thing, the UTF-16 code-unit count
        ''' from Len. Nothing counts as 0 and "AB12" as 4.
        ''' </summary>
        Friend Shared Function GetStringLength(ByVal value As Object) As Integer
            Return Len(CStr(value))
        End Function

        Friend Shared Function GetVisualLength(ByVal value As Object) As Integer
            Return Len(CStr(value))
        End Function

        ''' <summary>
        ''' The String array is returned as Object, so callers must cast it back. Adjacent
        ''' separators yield empty entries: "a,,b" split on ',' gives "a", "", "b".
        ''' </summary>
        Friend Shared Function SplitText(ByVal text As Object, ByVal separators As Char()) As Object
            Return CStr(text).Split(separators)
        End Function

        ''' <summary>
        ''' Val reads only the leading numeric part, skipping spaces, and always uses '.' as the
        ''' decimal point. Example: "12.5kg" gives 12.5 and "abc" gives 0, with no exception.
        ''' </summary>
        Friend Shared Function ParseDouble(ByVal value As Object) As Double
            Return Val(value)
        End Function

        ''' <summary>
        ''' Format applies a format pattern to value. Example: 3.5 with "0.00" gives "3.50".
        ''' </summary>
        Friend Shared Function FormatValue(ByVal value As Object, ByVal pattern As String) As String
            Return Format(value, pattern)
        End Function

        ''' <summary>
        ''' Same CDate conversion as ToDateValue, with the same culture-dependent parsing and
        ''' InvalidCastException on bad text.
        ''' </summary>
        Friend Shared Function ParseAcceptanceDate(ByVal value As Object) As Date
            Return CDate(value)
        End Function

        ''' <summary>
        ''' String.Concat treats a Nothing argument as empty, so ConcatText("A", Nothing) gives "A".
        ''' </summary>
        Friend Shared Function ConcatText(ByVal first As Object, ByVal second As Object) As String
            Return String.Concat(CStr(first), CStr(second))
        End Function

        ''' <summary>
        ''' Trim removes leading and trailing spaces and returns "" for Nothing. TrimText2 behaves
        ''' identically.
        ''' </summary>
        Friend Shared Function TrimText(ByVal value As Object) As String
            Return Trim(CStr(value))
        End Function

        Friend Shared Function TrimText2(ByVal value As Object) As String
            Return Trim(CStr(value))
        End Function

        ''' <summary>
        ''' UCase uses the current culture's casing rules. Example: "ab12" becomes "AB12", and
        ''' digits are unchanged.
        ''' </summary>
        Friend Shared Function ToUpperText(ByVal value As Object) As String
            Return UCase(CStr(value))
        End Function
#End Region

#Region "connection and sounds"
        ''' <summary>
        ''' Both arguments are typed Object and cast at run time. link must be a MySqlDatabase and
        ''' settings a ResourceLoader, or DirectCast throws InvalidCastException.
        ''' </summary>
        Friend Shared Sub ApplyLinkSettings(ByVal link As Object, ByVal settings As Object)
            DirectCast(link, Global.App.Data.MySql.MySqlDatabase).ApplySettings(DirectCast(settings, Global.Config.ResourceLoader))
        End Sub

        ''' <summary>
        ''' OpenConnector, ConnectionOf and CloseConnector are meant to be called in that order on
        ''' one connector, as HandleWorkerDoWork does.
        ''' </summary>
        Friend Shared Sub OpenConnector(ByVal connector As DatabaseConnector)
            connector.TryOpen()
        End Sub

        Friend Shared Function ConnectionOf(ByVal connector As DatabaseConnector) As MySql.Data.MySqlClient.MySqlConnection
            Return connector.GetMySqlConnection()
        End Function

        Friend Shared Sub CloseConnector(ByVal connector As DatabaseConnector)
            connector.TryClose()
        End Sub

        ''' <summary>
        ''' PlaySuccessCue and PlayFailureCue forward to ScanCues with no arguments. Any audible
        ''' feedback depends entirely on that class.
        ''' </summary>
        Friend Shared Sub PlaySuccessCue()
            ao.ScanCues.PlaySuccess()
        End Sub

        Friend Shared Sub PlayFailureCue()
            ao.ScanCues.PlayFailure()
        End Sub
#End Region

#Region "lookups"
        ''' <summary>
        ''' The lookup helpers take Object keys and an Object connection, usually from ConnectionOf,
        ''' and forward them unchanged. Type checks on the key therefore happen inside the
        ''' data-access method, not here. This one returns a DispatchRecord for a code.
        ''' </summary>
        Friend Shared Function LookupOperatorText(ByVal code As Object, ByVal connection As Object) As Global.Dispatch2.DispatchRecord
            Return Global.DataAccess6.QueryHelper.BuildRecordFromReader(code, connection)
        End Function

        Friend Shared Function LookupEfValue(ByVal name As Object, ByVal connection As Object) As Global.Dispatch2.DispatchRecord
            Return Global.DataAccess6.QueryHelper.BuildRecordFromReaderAlt(name, connection)
        End Function

        ''' <summary>
        ''' ResolveValue looks up a ShopInfo by code through MapShopRecordAlt, while ComputeEdValue
        ''' looks one up by name through MapShopRecord. Swapping the two sends a name where a code
        ''' is expected.
        ''' </summary>
        Friend Shared Function ResolveValue(ByVal code As Object, ByVal connection As Object) As Global.App.Shops.ShopInfo
            Return Global.ShopData.ShopQueries.MapShopRecordAlt(code, connection)
        End Function

        Friend Shared Function ComputeEdValue(ByVal name As Object, ByVal connection As Object) As Global.App.Shops.ShopInfo
            Return Global.ShopData.ShopQueries.MapShopRecord(name, connection)
        End Function

        Friend Shared Function QueryRecords(ByVal code As Object, ByVal connection As Object) As Global.Records.CodeRecord
            Return Global.DataAccess5.DatabaseGateway.MapFromObject(code, connection)
        End Function

        ''' <summary>
        ''' MatchRecordFields checks by bill number alone. CompareRecordsByKey below checks the bill
        ''' number together with a store code, so the two can disagree when the same bill exists
        ''' under another store.
        ''' </summary>
        Friend Shared Function MatchRecordFields(ByVal billNo As Object, ByVal connection As Object) As Boolean
            Return Global.DataAccess7.WaybillRepository.HasMatchingRow(billNo, connection)
        End Function

        Friend Shared Function ResolveRecordField(ByVal billNo As Object, ByVal connection As Object) As SalesSlip
            Return Global.DataAccess7.WaybillRepository.MapRecordToWaybill(billNo, connection)
        End Function

        ''' <summary>
        ''' InsertWaybill, UpdateWaybill and DeleteStoreWaybill return the repository's Boolean.
        ''' Update and delete are scoped to a store code, while insert takes only the slip.
        ''' </summary>
        Friend Shared Function InsertWaybill(ByVal slip As Object, ByVal connection As Object) As Boolean
            Return Global.DataAccess7.WaybillRepository.InsertSlip(slip, connection)
        End Function

        Friend Shared Function CompareRecordsByKey(ByVal billNo As Object, ByVal storeCode As Object, ByVal connection As Object) As Boolean
            Return Global.DataAccess7.WaybillRepository.IsRowPresent(billNo, storeCode, connection)
        End Function

        Friend Shared Function UpdateWaybill(ByVal slip As Object, ByVal storeCode As Object, ByVal connection As Object) As Boolean
            Return Global.DataAccess7.WaybillRepository.UpdateSlip(slip, storeCode, connection)
        End Function

        Friend Shared Function DeleteStoreWaybill(ByVal billNo As Object, ByVal storeCode As Object, ByVal connection As Object) As Boolean
            Return Global.DataAccess7.WaybillRepository.DeleteWaybill(billNo, storeCode, connection)
        End Function

        ''' <summary>
        ''' Forwards a scan record and connection to BindSearchParameters. Nothing is returned, so
        ''' any failure can only surface as an exception from that call.
        ''' </summary>
        Friend Shared Sub InsertScanRecord(ByVal scan As Object, ByVal connection As Object)
            Global.DeliveryRecords.OrderDataAccess.BindSearchParameters(scan, connection)
        End Sub
#End Region

#Region "records"
        ''' <summary>
        ''' These three getters cast account to UserAccount. Passing any other object throws
        ''' InvalidCastException.
        ''' </summary>
        Friend Shared Function GetStoreCode(ByVal account As Object) As String
            Return DirectCast(account, Global.StoreManagement.UserAccount).WangDianDaiMa
        End Function

        Friend Shared Function GetEmployeeId(ByVal account As Object) As String
            Return DirectCast(account, Global.StoreManagement.UserAccount).GongHao
        End Function

        Friend Shared Function GetEmployeeName(ByVal account As Object) As String
            Return DirectCast(account, Global.StoreManagement.UserAccount).XingMing
        End Function

        ''' <summary>
        ''' DispatchRecord and ShopInfo getters read single fields, so callers can take an employee
        ''' number, name, outlet name or branch code from a lookup result.
        ''' </summary>
        Friend Shared Function GetEmployeeNumber(ByVal record As Global.Dispatch2.DispatchRecord) As String
            Return record.GongHao
        End Function

        Friend Shared Function GetPersonName(ByVal record As Global.Dispatch2.DispatchRecord) As String
            Return record.XingMing
        End Function

        Friend Shared Function GetOutletName(ByVal shop As Global.App.Shops.ShopInfo) As String
            Return shop.WangDianMingCheng
        End Function

        Friend Shared Function GetBranchCode(ByVal shop As Global.App.Shops.ShopInfo) As String
            Return shop.WangDianDaiMa
        End Function

        Friend Shared Function GetProvinceName(ByVal record As Global.Records.CodeRecord) As String
            Return record.ShengFen
        End Function

        ''' <summary>
        ''' The SalesSlip getters mirror the grid columns filled by AddConsignmentRow.
        ''' GetConsignmentSalesmanPhone reads YeWuYuanDianHua, which exists on the slip but is not
        ''' shown in the grid.
        ''' </summary>
        Friend Shared Function GetBillNumber(ByVal record As SalesSlip) As String
            Return record.ReceiptNumber
        End Function

        Friend Shared Function GetCollectionDate(ByVal record As SalesSlip) As Date
            Return record.LanShouRiQi
        End Function

        Friend Shared Function GetWeight(ByVal record As SalesSlip) As Decimal
            Return record.ZhongLiang
        End Function

        Friend Shared Function GetDestinationProvince(ByVal record As SalesSlip) As String
            Return record.MuDeShengFen
        End Function

        Friend Shared Function GetFreightAmount(ByVal record As SalesSlip) As Decimal
            Return record.FreightAmount
        End Function

        Friend Shared Function GetCollectOnDeliveryAmount(ByVal record As SalesSlip) As Decimal
            Return record.DaiShouJinE
        End Function

        Friend Shared Function GetCashOnArrivalAmount(ByVal record As SalesSlip) As Decimal
            Return record.ArrivalPaymentAmount
        End Function

        Friend Shared Function GetExpressType(ByVal record As SalesSlip) As String
            Return record.KuaiJianLeiXing
        End Function

        Friend Shared Function GetNextStoreCode(ByVal record As SalesSlip) As String
            Return record.XiaYiWangDianDaiMa
        End Function

        Friend Shared Function GetNextStoreName(ByVal record As SalesSlip) As String
            Return record.XiaYiWangDianMingCheng
        End Function

        Friend Shared Function GetBusinessEmployeeNumber(ByVal record As SalesSlip) As String
            Return record.YeWuYuanGongHao
        End Function

        Friend Shared Function GetBusinessEmployeeName(ByVal record As SalesSlip) As String
            Return record.YeWuYuanXingMing
        End Function

        Friend Shared Function GetConsignmentSalesmanPhone(ByVal record As SalesSlip) As String
            Return record.YeWuYuanDianHua
        End Function

        Friend Shared Function GetOperatorNumber(ByVal record As SalesSlip) As String
            Return record.CaoZuoYuanGongHao
        End Function

        Friend Shared Function GetOperatorName(ByVal record As SalesSlip) As String
            Return record.CaoZuoYuanXingMing
        End Function

        Friend Shared Function GetOperatorIp(ByVal record As SalesSlip) As String
            Return record.CaoZuoDianNaoIP
        End Function

        ''' <summary>
        ''' The Object-typed setters convert with CStr before storing, so a number such as 123 is
        ''' stored as "123". The Date and Decimal setters take typed values, and callers convert
        ''' first with ToDateValue or ToDecimalValue.
        ''' </summary>
        Friend Shared Sub SetConsignmentBillNo(ByVal slip As SalesSlip, ByVal value As Object)
            slip.ReceiptNumber = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentAcceptanceDate(ByVal slip As SalesSlip, ByVal value As Date)
            slip.LanShouRiQi = value
        End Sub

        Friend Shared Sub SetConsignmentWeight(ByVal slip As SalesSlip, ByVal value As Decimal)
            slip.ZhongLiang = value
        End Sub

        Friend Shared Sub SetConsignmentDestinationRegion(ByVal slip As SalesSlip, ByVal value As Object)
            slip.MuDeShengFen = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentFreightAmount(ByVal slip As SalesSlip, ByVal value As Decimal)
            slip.FreightAmount = value
        End Sub

        Friend Shared Sub SetConsignmentCollectAmount(ByVal slip As SalesSlip, ByVal value As Decimal)
            slip.DaiShouJinE = value
        End Sub

        Friend Shared Sub SetConsignmentArrivalPayAmount(ByVal slip As SalesSlip, ByVal value As Decimal)
            slip.ArrivalPaymentAmount = value
        End Sub

        Friend Shared Sub SetConsignmentExpressType(ByVal slip As SalesSlip, ByVal value As Object)
            slip.KuaiJianLeiXing = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentNextOutletCode(ByVal slip As SalesSlip, ByVal value As Object)
            slip.XiaYiWangDianDaiMa = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentNextOutletName(ByVal slip As SalesSlip, ByVal value As Object)
            slip.XiaYiWangDianMingCheng = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentOperatorOutletCode(ByVal slip As SalesSlip, ByVal value As Object)
            slip.CaoZuoWangDianDaiMa = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentOperatorOutletName(ByVal slip As SalesSlip, ByVal value As Object)
            slip.CaoZuoWangDianMingCheng = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentSalesmanId(ByVal slip As SalesSlip, ByVal value As Object)
            slip.YeWuYuanGongHao = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentSalesmanName(ByVal slip As SalesSlip, ByVal value As Object)
            slip.YeWuYuanXingMing = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentSalesmanPhone(ByVal slip As SalesSlip, ByVal value As Object)
            slip.YeWuYuanDianHua = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentOperatorId(ByVal slip As SalesSlip, ByVal value As Object)
            slip.CaoZuoYuanGongHao = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentOperatorName(ByVal slip As SalesSlip, ByVal value As Object)
            slip.CaoZuoYuanXingMing = CStr(value)
        End Sub

        Friend Shared Sub SetConsignmentOperatorPcIp(ByVal slip As SalesSlip, ByVal value As Object)
            slip.CaoZuoDianNaoIP = CStr(value)
        End Sub

        ''' <summary>
        ''' ParcelScanRecord names some fields differently from SalesSlip: the bill number is stored
        ''' in OrderNo and the arrival-pay amount in AmountDue.
        ''' </summary>
        Friend Shared Sub SetRecordBillNo(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.OrderNo = CStr(value)
        End Sub

        Friend Shared Sub SetRecordOperationDate(ByVal scan As ParcelScanRecord, ByVal value As Date)
            scan.OperationDate = value
        End Sub

        ''' <summary>
        ''' CaoZuoLeiXing and OperationDate are set only on the scan record. None of the SalesSlip
        ''' setters here write either value.
        ''' </summary>
        Friend Shared Sub SetRecordOperationType(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoLeiXing = CStr(value)
        End Sub

        Friend Shared Sub SetRecordWeight(ByVal scan As ParcelScanRecord, ByVal value As Decimal)
            scan.ZhongLiang = value
        End Sub

        Friend Shared Sub SetRecordCollectAmount(ByVal scan As ParcelScanRecord, ByVal value As Decimal)
            scan.DaiShouJinE = value
        End Sub

        Friend Shared Sub SetRecordArrivalPayAmount(ByVal scan As ParcelScanRecord, ByVal value As Decimal)
            scan.AmountDue = value
        End Sub

        Friend Shared Sub SetRecordNextOutletName(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.XiaYiWangDianMingCheng = CStr(value)
        End Sub

        Friend Shared Sub SetRecordNextOutletCode(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.XiaYiWangDianDaiMa = CStr(value)
        End Sub

        Friend Shared Sub SetRecordOperatorOutletCode(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoWangDianDaiMa = CStr(value)
        End Sub

        Friend Shared Sub SetRecordOperatorOutletName(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoWangDianMingCheng = CStr(value)
        End Sub

        Friend Shared Sub SetRecordSalesmanId(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.YeWuYuanGongHao = CStr(value)
        End Sub

        Friend Shared Sub SetRecordSalesmanName(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.YeWuYuanXingMing = CStr(value)
        End Sub

        Friend Shared Sub SetRecordSalesmanPhone(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.YeWuYuanDianHua = CStr(value)
        End Sub

        Friend Shared Sub SetRecordOperatorId(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoYuanGongHao = CStr(value)
        End Sub

        Friend Shared Sub SetRecordOperatorName(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoYuanXingMing = CStr(value)
        End Sub

        Friend Shared Sub SetRecordOperatorPcIp(ByVal scan As ParcelScanRecord, ByVal value As Object)
            scan.CaoZuoDianNaoIP = CStr(value)
        End Sub
#End Region

#Region "form steps"
        ''' <summary>
        ''' The form-step helpers are shared forwards to MainForm instance methods. Code holding
        ''' only a form reference can drive its steps, such as starting RunStateMachine here or
        ''' saving with SaveRecord below.
        ''' </summary>
        Friend Shared Sub InvokeInitialization(ByVal form As MainForm)
            form.RunStateMachine()
        End Sub

        Friend Shared Sub InvokeStep(ByVal form As MainForm)
            form.SaveRecord()
        End Sub

        ''' <summary>
        ''' The four ValidateXxxInput helpers each pass the text to a different form check
        ''' (IsEnabledKey, IsPendingKey, IsVisibleKey, IsListedValue) and return its Boolean
        ''' unchanged.
        ''' </summary>
        Friend Shared Function ValidateFirstInput(ByVal form As MainForm, ByVal value As String) As Boolean
            Return form.IsEnabledKey(value)
        End Function

        Friend Shared Function ValidateSecondInput(ByVal form As MainForm, ByVal value As String) As Boolean
            Return form.IsPendingKey(value)
        End Function

        Friend Shared Function ValidateThirdInput(ByVal form As MainForm, ByVal value As String) As Boolean
            Return form.IsVisibleKey(value)
        End Function

        Friend Shared Function ValidateFourthInput(ByVal form As MainForm, ByVal value As String) As Boolean
            Return form.IsListedValue(value)
        End Function

        ''' <summary>
        ''' Returns the Long produced by ResolveNumericValue for the given text, without any
        ''' conversion of its own.
        ''' </summary>
        Friend Shared Function GetCodeKind(ByVal form As MainForm, ByVal value As String) As Long
            Return form.ResolveNumericValue(value)
        End Function

        ''' <summary>
        ''' ApplyValueOne to ApplyValueFour route the same string to ApplyValue, ApplyDefaultValue,
        ''' ApplyFallbackValue and OpenRecord respectively, so the number in the name picks the
        ''' target method.
        ''' </summary>
        Friend Shared Sub ApplyValueOne(ByVal form As MainForm, ByVal value As String)
            form.ApplyValue(value)
        End Sub

        Friend Shared Sub ApplyValueTwo(ByVal form As MainForm, ByVal value As String)
            form.ApplyDefaultValue(value)
        End Sub

        Friend Shared Sub ApplyValueThree(ByVal form As MainForm, ByVal value As String)
            form.ApplyFallbackValue(value)
        End Sub

        Friend Shared Sub ApplyValueFour(ByVal form As MainForm, ByVal value As String)
            form.OpenRecord(value)
        End Sub

        ''' <summary>
        ''' Reads a SalesSlip for a bill number. The result can be checked with CheckConsignment,
        ''' mapped to a ParcelScanRecord with GetConsignmentValue, shown with LoadConsignment or
        ''' appended with ApplyConsignment.
        ''' </summary>
        Friend Shared Function ReadInputValue(ByVal form As MainForm, ByVal billNo As String) As SalesSlip
            Return form.ReadRecord(billNo)
        End Function

        Friend Shared Function CheckConsignment(ByVal form As MainForm, ByVal slip As SalesSlip) As Boolean
            Return form.ValidateRecord(slip)
        End Function

        Friend Shared Function GetConsignmentValue(ByVal form As MainForm, ByVal slip As SalesSlip) As ParcelScanRecord
            Return form.MapRecordToTable(slip)
        End Function

        Friend Shared Sub LoadConsignment(ByVal form As MainForm, ByVal slip As SalesSlip)
            form.FillControls(slip)
        End Sub

        ''' <summary>
        ''' Goes through AddConsignmentRow, so each call adds one grid row and raises the counter
        ''' shown in Label2 by one.
        ''' </summary>
        Friend Shared Sub ApplyConsignment(ByVal form As MainForm, ByVal slip As SalesSlip)
            form.AddConsignmentRow(slip)
        End Sub

        ''' <summary>
        ''' rowIndex is a grid row index such as GetCellRowIndex returns. ReadRecordById turns it
        ''' into a SalesSlip, and indices shift when rows are removed.
        ''' </summary>
        Friend Shared Function GetGridRowAt(ByVal form As MainForm, ByVal rowIndex As Integer) As SalesSlip
            Return form.ReadRecordById(rowIndex)
        End Function
#End Region

    End Class
End Namespace
