Namespace App.Designer
    Partial Friend Class MainForm
        Inherits System.Windows.Forms.Form

        Private Sub InitializeComponent()
            Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
            _resource = New System.ComponentModel.Container()
            dataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle()
            SetBackgroundWorker1(Me, New System.ComponentModel.BackgroundWorker())
            SetBackgroundWorker3(Me, New System.ComponentModel.BackgroundWorker())
            SetContextMenuStrip1(Me, New System.Windows.Forms.ContextMenuStrip(_resource))
            SetDeleteToolStripMenuItem(Me, New System.Windows.Forms.ToolStripMenuItem())
            SetContextMenuStrip2(Me, New System.Windows.Forms.ContextMenuStrip(_resource))
            SetBackgroundWorker2(Me, New System.ComponentModel.BackgroundWorker())
            ConfigureToolTip(Me, New System.Windows.Forms.ToolTip(_resource))
            SetCheckBox3(Me, New System.Windows.Forms.CheckBox())
            ConfigureTimer(Me, New System.Windows.Forms.Timer(_resource))
            SetPanel1(Me, New System.Windows.Forms.Panel())
            SetPanel3(Me, New System.Windows.Forms.Panel())
            SetGroupBox2(Me, New System.Windows.Forms.GroupBox())
            SetTextBox8(Me, New Widgets3.PromptTextBox())
            SetLabel12(Me, New System.Windows.Forms.Label())
            SetTextBox7(Me, New Widgets3.PromptTextBox())
            SetLabel11(Me, New System.Windows.Forms.Label())
            SetTextBox6(Me, New Widgets3.PromptTextBox())
            SetLabel9(Me, New System.Windows.Forms.Label())
            SetTextBox4(Me, New System.Windows.Forms.ComboBox())
            SetComboBox4(Me, New System.Windows.Forms.ComboBox())
            SetLabel10(Me, New System.Windows.Forms.Label())
            SetTextBox5(Me, New System.Windows.Forms.TextBox())
            SetComboBox2(Me, New System.Windows.Forms.ComboBox())
            SetLabel7(Me, New System.Windows.Forms.Label())
            SetLabel8(Me, New System.Windows.Forms.Label())
            SetLabel6(Me, New System.Windows.Forms.Label())
            SetTextBox3(Me, New Widgets3.PromptTextBox())
            SetTextBox2(Me, New System.Windows.Forms.TextBox())
            SetLabel5(Me, New System.Windows.Forms.Label())
            SetTextBox1(Me, New System.Windows.Forms.TextBox())
            SetComboBox1(Me, New System.Windows.Forms.ComboBox())
            SetLabel4(Me, New System.Windows.Forms.Label())
            SetLabel3(Me, New System.Windows.Forms.Label())
            SetLabel1(Me, New System.Windows.Forms.Label())
            SetSplitter1(Me, New System.Windows.Forms.Splitter())
            SetPanel2(Me, New System.Windows.Forms.Panel())
            SetGroupBox1(Me, New System.Windows.Forms.GroupBox())
            SetLinkLabel2(Me, New System.Windows.Forms.LinkLabel())
            SetLinkLabel1(Me, New System.Windows.Forms.LinkLabel())
            SetLabel2(Me, New System.Windows.Forms.Label())
            SetSplitter2(Me, New System.Windows.Forms.Splitter())
            SetMtSplitter1(Me, New SplitterControls.ThreeDSplitter())
            SetPanel4(Me, New System.Windows.Forms.Panel())
            SetDataGridView1(Me, New System.Windows.Forms.DataGridView())
            SuspendControlLayout(GetContextMenuStrip1(Me))
            SuspendControlLayout(GetPanel1(Me))
            SuspendControlLayout(GetPanel3(Me))
            SuspendControlLayout(GetGroupBox2(Me))
            SuspendControlLayout(GetPanel2(Me))
            SuspendControlLayout(GetGroupBox1(Me))
            SuspendControlLayout(GetPanel4(Me))
            BeginInitialize(GetDataGridView1(Me))
            SuspendControlLayout(Me)
            '
            'ContextMenuStrip1
            '
            AddToolStripItems(GetToolStripItems(GetContextMenuStrip1(Me)), New System.Windows.Forms.ToolStripItem() {CType(GetDeleteToolStripMenuItem(Me), System.Windows.Forms.ToolStripItem)})
            SetControlName(GetContextMenuStrip1(Me), Resources2.ResourceStrings.GetString(10526))
            SetControlSize(GetContextMenuStrip1(Me), New System.Drawing.Size(101, 26))
            '
            'DeleteToolStripMenuItem
            '
            SetToolStripItemName(GetDeleteToolStripMenuItem(Me), Resources2.ResourceStrings.GetString(18988))
            SetToolStripItemSize(GetDeleteToolStripMenuItem(Me), New System.Drawing.Size(100, 22))
            SetToolStripItemText(GetDeleteToolStripMenuItem(Me), Resources2.ResourceStrings.GetString(19030))
            '
            'ContextMenuStrip2
            '
            SetControlName(GetContextMenuStrip2(Me), Resources2.ResourceStrings.GetString(29472))
            SetControlSize(GetContextMenuStrip2(Me), New System.Drawing.Size(61, 4))
            '
            'CheckBox3
            '
            SetButtonAutoSize(GetCheckBox3(Me), True)
            SetButtonBackColor(GetCheckBox3(Me), GetTransparentColor())
            SetCheckBoxChecked(GetCheckBox3(Me), True)
            SetCheckBoxCheckState(GetCheckBox3(Me), System.Windows.Forms.CheckState.Checked)
            SetControlLocation(GetCheckBox3(Me), New System.Drawing.Point(436, 145))
            SetControlName(GetCheckBox3(Me), Resources2.ResourceStrings.GetString(11834))
            SetControlSize(GetCheckBox3(Me), New System.Drawing.Size(72, 16))
            SetControlTabIndex(GetCheckBox3(Me), 5)
            SetButtonText(GetCheckBox3(Me), Resources2.ResourceStrings.GetString(29510))
            SetToolTipText(GetToolTip(Me), GetCheckBox3(Me), Resources2.ResourceStrings.GetString(29522))
            SetButtonUseVisualStyle(GetCheckBox3(Me), False)
            '
            'Panel1
            '
            AddControl(GetControls(GetPanel1(Me)), GetPanel3(Me))
            AddControl(GetControls(GetPanel1(Me)), GetSplitter1(Me))
            AddControl(GetControls(GetPanel1(Me)), GetPanel2(Me))
            SetControlDock(GetPanel1(Me), System.Windows.Forms.DockStyle.Top)
            SetControlLocation(GetPanel1(Me), New System.Drawing.Point(0, 0))
            SetControlName(GetPanel1(Me), Resources2.ResourceStrings.GetString(3824))
            SetControlSize(GetPanel1(Me), New System.Drawing.Size(840, 249))
            SetControlTabIndex(GetPanel1(Me), 14)
            '
            'Panel3
            '
            AddControl(GetControls(GetPanel3(Me)), GetGroupBox2(Me))
            SetControlDock(GetPanel3(Me), System.Windows.Forms.DockStyle.Fill)
            SetControlLocation(GetPanel3(Me), New System.Drawing.Point(201, 0))
            SetControlName(GetPanel3(Me), Resources2.ResourceStrings.GetString(3892))
            SetControlSize(GetPanel3(Me), New System.Drawing.Size(639, 249))
            SetControlTabIndex(GetPanel3(Me), 2)
            '
            'GroupBox2
            '
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox8(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel12(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox7(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel11(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox6(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel9(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox4(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetComboBox4(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel10(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox5(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetComboBox2(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel7(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel8(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel6(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox3(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetCheckBox3(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox2(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel5(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetTextBox1(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetComboBox1(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel4(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel3(Me))
            AddControl(GetControls(GetGroupBox2(Me)), GetLabel1(Me))
            SetControlDock(GetGroupBox2(Me), System.Windows.Forms.DockStyle.Fill)
            SetControlLocation(GetGroupBox2(Me), New System.Drawing.Point(0, 0))
            SetControlName(GetGroupBox2(Me), Resources2.ResourceStrings.GetString(29548))
            SetControlSize(GetGroupBox2(Me), New System.Drawing.Size(639, 249))
            SetControlTabIndex(GetGroupBox2(Me), 5)
            SetGroupBoxTabStop(GetGroupBox2(Me), False)
            '
            'TextBox8
            '
            SetControlLocation(GetTextBox8(Me), New System.Drawing.Point(324, 103))
            SetTextBoxMaxLength(GetTextBox8(Me), 20)
            SetControlName(GetTextBox8(Me), Resources2.ResourceStrings.GetString(29570))
            SetTextBoxShortcutsEnabled(GetTextBox8(Me), False)
            SetExtendedText(GetTextBox8(Me), "")
            SetExtendedFlag(GetTextBox8(Me), True)
            SetControlSize(GetTextBox8(Me), New System.Drawing.Size(101, 21))
            SetControlTabIndex(GetTextBox8(Me), 7)
            SetExtendedMode(GetTextBox8(Me), CType(3, Widgets3.PromptTextBox.TextDataType))
            '
            'Label12
            '
            SetLabelAutoSize(GetLabel12(Me), True)
            SetControlBackColor(GetLabel12(Me), GetTransparentColor())
            SetControlLocation(GetLabel12(Me), New System.Drawing.Point(259, 107))
            SetControlName(GetLabel12(Me), Resources2.ResourceStrings.GetString(29590))
            SetControlSize(GetLabel12(Me), New System.Drawing.Size(53, 12))
            SetControlTabIndex(GetLabel12(Me), 147)
            SetLabelText(GetLabel12(Me), Resources2.ResourceStrings.GetString(5354))
            '
            'TextBox7
            '
            SetControlLocation(GetTextBox7(Me), New System.Drawing.Point(324, 59))
            SetTextBoxMaxLength(GetTextBox7(Me), 20)
            SetControlName(GetTextBox7(Me), Resources2.ResourceStrings.GetString(29608))
            SetTextBoxShortcutsEnabled(GetTextBox7(Me), False)
            SetExtendedText(GetTextBox7(Me), "")
            SetExtendedFlag(GetTextBox7(Me), True)
            SetControlSize(GetTextBox7(Me), New System.Drawing.Size(101, 21))
            SetControlTabIndex(GetTextBox7(Me), 6)
            SetExtendedMode(GetTextBox7(Me), CType(3, Widgets3.PromptTextBox.TextDataType))
            '
            'Label11
            '
            SetLabelAutoSize(GetLabel11(Me), True)
            SetControlBackColor(GetLabel11(Me), GetTransparentColor())
            SetControlLocation(GetLabel11(Me), New System.Drawing.Point(259, 63))
            SetControlName(GetLabel11(Me), Resources2.ResourceStrings.GetString(17766))
            SetControlSize(GetLabel11(Me), New System.Drawing.Size(53, 12))
            SetControlTabIndex(GetLabel11(Me), 145)
            SetLabelText(GetLabel11(Me), Resources2.ResourceStrings.GetString(5342))
            '
            'TextBox6
            '
            SetControlLocation(GetTextBox6(Me), New System.Drawing.Point(324, 20))
            SetTextBoxMaxLength(GetTextBox6(Me), 20)
            SetControlName(GetTextBox6(Me), Resources2.ResourceStrings.GetString(29628))
            SetTextBoxShortcutsEnabled(GetTextBox6(Me), False)
            SetExtendedText(GetTextBox6(Me), "")
            SetExtendedFlag(GetTextBox6(Me), True)
            SetControlSize(GetTextBox6(Me), New System.Drawing.Size(101, 21))
            SetControlTabIndex(GetTextBox6(Me), 5)
            SetExtendedMode(GetTextBox6(Me), CType(3, Widgets3.PromptTextBox.TextDataType))
            '
            'Label9
            '
            SetLabelAutoSize(GetLabel9(Me), True)
            SetControlBackColor(GetLabel9(Me), GetTransparentColor())
            SetControlLocation(GetLabel9(Me), New System.Drawing.Point(259, 24))
            SetControlName(GetLabel9(Me), Resources2.ResourceStrings.GetString(3984))
            SetControlSize(GetLabel9(Me), New System.Drawing.Size(53, 12))
            SetControlTabIndex(GetLabel9(Me), 143)
            SetLabelText(GetLabel9(Me), Resources2.ResourceStrings.GetString(26656))
            '
            'TextBox4
            '
            SetListFormattingEnabled(GetTextBox4(Me), True)
            SetControlLocation(GetTextBox4(Me), New System.Drawing.Point(496, 103))
            SetControlName(GetTextBox4(Me), Resources2.ResourceStrings.GetString(12370))
            SetControlSize(GetTextBox4(Me), New System.Drawing.Size(122, 20))
            SetControlTabIndex(GetTextBox4(Me), 10)
            '
            'ComboBox4
            '
            SetControlContextMenuStrip(GetComboBox4(Me), GetContextMenuStrip2(Me))
            SetListFormattingEnabled(GetComboBox4(Me), True)
            AddComboItems(GetComboItems(GetComboBox4(Me)), New Object() {Resources2.ResourceStrings.GetString(29648), Resources2.ResourceStrings.GetString(29656)})
            SetControlLocation(GetComboBox4(Me), New System.Drawing.Point(499, 20))
            SetControlName(GetComboBox4(Me), Resources2.ResourceStrings.GetString(29664))
            SetControlSize(GetComboBox4(Me), New System.Drawing.Size(119, 20))
            SetControlTabIndex(GetComboBox4(Me), 9)
            SetComboText(GetComboBox4(Me), Resources2.ResourceStrings.GetString(29648))
            '
            'Label10
            '
            SetLabelAutoSize(GetLabel10(Me), True)
            SetControlBackColor(GetLabel10(Me), GetTransparentColor())
            SetControlLocation(GetLabel10(Me), New System.Drawing.Point(434, 24))
            SetControlName(GetLabel10(Me), Resources2.ResourceStrings.GetString(29686))
            SetControlSize(GetLabel10(Me), New System.Drawing.Size(53, 12))
            SetControlTabIndex(GetLabel10(Me), 135)
            SetLabelText(GetLabel10(Me), Resources2.ResourceStrings.GetString(26668))
            '
            'TextBox5
            '
            SetControlLocation(GetTextBox5(Me), New System.Drawing.Point(103, 143))
            SetControlName(GetTextBox5(Me), Resources2.ResourceStrings.GetString(12418))
            SetTextBoxReadOnly(GetTextBox5(Me), True)
            SetTextBoxShortcutsEnabled(GetTextBox5(Me), False)
            SetControlSize(GetTextBox5(Me), New System.Drawing.Size(146, 21))
            SetControlTabIndex(GetTextBox5(Me), 4)
            '
            'ComboBox2
            '
            SetControlContextMenuStrip(GetComboBox2(Me), GetContextMenuStrip2(Me))
            SetListFormattingEnabled(GetComboBox2(Me), True)
            SetControlLocation(GetComboBox2(Me), New System.Drawing.Point(103, 103))
            SetControlName(GetComboBox2(Me), Resources2.ResourceStrings.GetString(29704))
            SetControlSize(GetComboBox2(Me), New System.Drawing.Size(146, 20))
            SetControlTabIndex(GetComboBox2(Me), 3)
            '
            'Label7
            '
            SetLabelAutoSize(GetLabel7(Me), True)
            SetControlBackColor(GetLabel7(Me), GetTransparentColor())
            SetControlLocation(GetLabel7(Me), New System.Drawing.Point(20, 147))
            SetControlName(GetLabel7(Me), Resources2.ResourceStrings.GetString(17924))
            SetControlSize(GetLabel7(Me), New System.Drawing.Size(77, 12))
            SetControlTabIndex(GetLabel7(Me), 129)
            SetLabelText(GetLabel7(Me), Resources2.ResourceStrings.GetString(26680))
            '
            'Label8
            '
            SetLabelAutoSize(GetLabel8(Me), True)
            SetControlBackColor(GetLabel8(Me), GetTransparentColor())
            SetControlForeColor(GetLabel8(Me), GetBlueColor())
            SetControlLocation(GetLabel8(Me), New System.Drawing.Point(20, 107))
            SetControlName(GetLabel8(Me), Resources2.ResourceStrings.GetString(17874))
            SetControlSize(GetLabel8(Me), New System.Drawing.Size(77, 12))
            SetControlTabIndex(GetLabel8(Me), 130)
            SetLabelText(GetLabel8(Me), Resources2.ResourceStrings.GetString(26696))
            '
            'Label6
            '
            SetLabelAutoSize(GetLabel6(Me), True)
            SetControlBackColor(GetLabel6(Me), GetTransparentColor())
            SetControlForeColor(GetLabel6(Me), GetBlueColor())
            SetControlLocation(GetLabel6(Me), New System.Drawing.Point(434, 107))
            SetControlName(GetLabel6(Me), Resources2.ResourceStrings.GetString(12574))
            SetControlSize(GetLabel6(Me), New System.Drawing.Size(53, 12))
            SetControlTabIndex(GetLabel6(Me), 123)
            SetLabelText(GetLabel6(Me), Resources2.ResourceStrings.GetString(26644))
            '
            'TextBox3
            '
            SetControlAnchor(GetTextBox3(Me), System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
            SetControlFont(GetTextBox3(Me), New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte)))
            SetControlLocation(GetTextBox3(Me), New System.Drawing.Point(181, 184))
            SetTextBoxMaxLength(GetTextBox3(Me), 50)
            SetControlName(GetTextBox3(Me), Resources2.ResourceStrings.GetString(11928))
            SetExtendedText(GetTextBox3(Me), "")
            SetExtendedFlag(GetTextBox3(Me), True)
            SetControlSize(GetTextBox3(Me), New System.Drawing.Size(437, 47))
            SetControlTabIndex(GetTextBox3(Me), 0)
            '
            'TextBox2
            '
            SetControlLocation(GetTextBox2(Me), New System.Drawing.Point(324, 143))
            SetControlName(GetTextBox2(Me), Resources2.ResourceStrings.GetString(12306))
            SetTextBoxShortcutsEnabled(GetTextBox2(Me), False)
            SetControlSize(GetTextBox2(Me), New System.Drawing.Size(101, 21))
            SetControlTabIndex(GetTextBox2(Me), 8)
            '
            'Label5
            '
            SetControlBackColor(GetLabel5(Me), GetTransparentColor())
            SetControlFont(GetLabel5(Me), New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte)))
            SetControlLocation(GetLabel5(Me), New System.Drawing.Point(3, 186))
            SetControlName(GetLabel5(Me), Resources2.ResourceStrings.GetString(12390))
            SetControlSize(GetLabel5(Me), New System.Drawing.Size(179, 45))
            SetControlTabIndex(GetLabel5(Me), 0)
            SetLabelText(GetLabel5(Me), Resources2.ResourceStrings.GetString(29726))
            SetLabelTextAlign(GetLabel5(Me), System.Drawing.ContentAlignment.MiddleCenter)
            '
            'TextBox1
            '
            SetControlLocation(GetTextBox1(Me), New System.Drawing.Point(103, 59))
            SetControlName(GetTextBox1(Me), Resources2.ResourceStrings.GetString(11814))
            SetTextBoxReadOnly(GetTextBox1(Me), True)
            SetTextBoxShortcutsEnabled(GetTextBox1(Me), False)
            SetControlSize(GetTextBox1(Me), New System.Drawing.Size(146, 21))
            SetControlTabIndex(GetTextBox1(Me), 2)
            '
            'ComboBox1
            '
            SetControlContextMenuStrip(GetComboBox1(Me), GetContextMenuStrip2(Me))
            SetListFormattingEnabled(GetComboBox1(Me), True)
            SetControlLocation(GetComboBox1(Me), New System.Drawing.Point(103, 20))
            SetControlName(GetComboBox1(Me), Resources2.ResourceStrings.GetString(29740))
            SetControlSize(GetComboBox1(Me), New System.Drawing.Size(146, 20))
            SetControlTabIndex(GetComboBox1(Me), 1)
            '
            'Label4
            '
            SetLabelAutoSize(GetLabel4(Me), True)
            SetControlBackColor(GetLabel4(Me), GetTransparentColor())
            SetControlLocation(GetLabel4(Me), New System.Drawing.Point(259, 147))
            SetControlName(GetLabel4(Me), Resources2.ResourceStrings.GetString(12142))
            SetControlSize(GetLabel4(Me), New System.Drawing.Size(53, 12))
            SetControlTabIndex(GetLabel4(Me), 0)
            SetLabelText(GetLabel4(Me), Resources2.ResourceStrings.GetString(29762))
            '
            'Label3
            '
            SetLabelAutoSize(GetLabel3(Me), True)
            SetControlBackColor(GetLabel3(Me), GetTransparentColor())
            SetControlLocation(GetLabel3(Me), New System.Drawing.Point(20, 63))
            SetControlName(GetLabel3(Me), Resources2.ResourceStrings.GetString(3852))
            SetControlSize(GetLabel3(Me), New System.Drawing.Size(65, 12))
            SetControlTabIndex(GetLabel3(Me), 0)
            SetLabelText(GetLabel3(Me), Resources2.ResourceStrings.GetString(5494))
            '
            'Label1
            '
            SetLabelAutoSize(GetLabel1(Me), True)
            SetControlBackColor(GetLabel1(Me), GetTransparentColor())
            SetControlForeColor(GetLabel1(Me), GetBlueColor())
            SetControlLocation(GetLabel1(Me), New System.Drawing.Point(20, 24))
            SetControlName(GetLabel1(Me), Resources2.ResourceStrings.GetString(11948))
            SetControlSize(GetLabel1(Me), New System.Drawing.Size(65, 12))
            SetControlTabIndex(GetLabel1(Me), 0)
            SetLabelText(GetLabel1(Me), Resources2.ResourceStrings.GetString(5508))
            '
            'Splitter1
            '
            SetControlEnabled(GetSplitter1(Me), False)
            SetControlLocation(GetSplitter1(Me), New System.Drawing.Point(200, 0))
            SetControlName(GetSplitter1(Me), Resources2.ResourceStrings.GetString(23516))
            SetControlSize(GetSplitter1(Me), New System.Drawing.Size(1, 249))
            SetControlTabIndex(GetSplitter1(Me), 1)
            SetSplitterTabStop(GetSplitter1(Me), False)
            '
            'Panel2
            '
            AddControl(GetControls(GetPanel2(Me)), GetGroupBox1(Me))
            SetControlDock(GetPanel2(Me), System.Windows.Forms.DockStyle.Left)
            SetControlLocation(GetPanel2(Me), New System.Drawing.Point(0, 0))
            SetControlName(GetPanel2(Me), Resources2.ResourceStrings.GetString(16242))
            SetControlSize(GetPanel2(Me), New System.Drawing.Size(200, 249))
            SetControlTabIndex(GetPanel2(Me), 0)
            '
            'GroupBox1
            '
            AddControl(GetControls(GetGroupBox1(Me)), GetLinkLabel2(Me))
            AddControl(GetControls(GetGroupBox1(Me)), GetLinkLabel1(Me))
            AddControl(GetControls(GetGroupBox1(Me)), GetLabel2(Me))
            SetControlDock(GetGroupBox1(Me), System.Windows.Forms.DockStyle.Fill)
            SetControlLocation(GetGroupBox1(Me), New System.Drawing.Point(0, 0))
            SetControlName(GetGroupBox1(Me), Resources2.ResourceStrings.GetString(29774))
            SetControlSize(GetGroupBox1(Me), New System.Drawing.Size(200, 249))
            SetControlTabIndex(GetGroupBox1(Me), 1)
            SetGroupBoxTabStop(GetGroupBox1(Me), False)
            '
            'LinkLabel2
            '
            SetLabelAutoSize(GetLinkLabel2(Me), True)
            SetControlBackColor(GetLinkLabel2(Me), GetTransparentColor())
            SetControlFont(GetLinkLabel2(Me), New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte)))
            SetControlLocation(GetLinkLabel2(Me), New System.Drawing.Point(8, 17))
            SetControlName(GetLinkLabel2(Me), Resources2.ResourceStrings.GetString(29796))
            SetControlSize(GetLinkLabel2(Me), New System.Drawing.Size(72, 16))
            SetControlTabIndex(GetLinkLabel2(Me), 2)
            SetLinkLabelTabStop(GetLinkLabel2(Me), True)
            SetLinkLabelText(GetLinkLabel2(Me), Resources2.ResourceStrings.GetString(29820))
            '
            'LinkLabel1
            '
            SetControlAnchor(GetLinkLabel1(Me), System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
            SetLabelAutoSize(GetLinkLabel1(Me), True)
            SetControlBackColor(GetLinkLabel1(Me), GetTransparentColor())
            SetControlLocation(GetLinkLabel1(Me), New System.Drawing.Point(149, 225))
            SetControlName(GetLinkLabel1(Me), Resources2.ResourceStrings.GetString(3908))
            SetControlSize(GetLinkLabel1(Me), New System.Drawing.Size(29, 12))
            SetControlTabIndex(GetLinkLabel1(Me), 1)
            SetLinkLabelTabStop(GetLinkLabel1(Me), True)
            SetLinkLabelText(GetLinkLabel1(Me), Resources2.ResourceStrings.GetString(29836))
            '
            'Label2
            '
            SetControlAnchor(GetLabel2(Me), System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
            SetControlBackColor(GetLabel2(Me), GetTransparentColor())
            SetControlFont(GetLabel2(Me), New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte)))
            SetControlLocation(GetLabel2(Me), New System.Drawing.Point(26, 90))
            SetControlName(GetLabel2(Me), Resources2.ResourceStrings.GetString(11790))
            SetControlSize(GetLabel2(Me), New System.Drawing.Size(152, 76))
            SetControlTabIndex(GetLabel2(Me), 0)
            SetLabelText(GetLabel2(Me), Resources2.ResourceStrings.GetString(3744))
            SetLabelTextAlign(GetLabel2(Me), System.Drawing.ContentAlignment.MiddleCenter)
            '
            'Splitter2
            '
            SetSplitterDock(GetSplitter2(Me), System.Windows.Forms.DockStyle.Top)
            SetControlEnabled(GetSplitter2(Me), False)
            SetControlLocation(GetSplitter2(Me), New System.Drawing.Point(0, 249))
            SetControlName(GetSplitter2(Me), Resources2.ResourceStrings.GetString(29844))
            SetControlSize(GetSplitter2(Me), New System.Drawing.Size(840, 1))
            SetControlTabIndex(GetSplitter2(Me), 15)
            SetSplitterTabStop(GetSplitter2(Me), False)
            '
            'MtSplitter1
            '
            SetControlCursor(GetMtSplitter1(Me), GetSizeNSCursor())
            SetSplitterDock(GetMtSplitter1(Me), System.Windows.Forms.DockStyle.Top)
            SetControlEnabled(GetMtSplitter1(Me), False)
            SetControlLocation(GetMtSplitter1(Me), New System.Drawing.Point(0, 250))
            SetControlName(GetMtSplitter1(Me), Resources2.ResourceStrings.GetString(3012))
            SetControlSize(GetMtSplitter1(Me), New System.Drawing.Size(840, 4))
            SetKhAaeqColor(GetMtSplitter1(Me), GetTransparentColor())
            SetKhAaepColor(GetMtSplitter1(Me), CreateColorFromArgb(189, 189, 189))
            SetKhAaeoColor(GetMtSplitter1(Me), GetButtonHighlightColor())
            SetKhAaesValue(GetMtSplitter1(Me), 90.0!)
            SetControlTabIndex(GetMtSplitter1(Me), 17)
            SetSplitterTabStop(GetMtSplitter1(Me), False)
            '
            'Panel4
            '
            AddControl(GetControls(GetPanel4(Me)), GetDataGridView1(Me))
            SetControlDock(GetPanel4(Me), System.Windows.Forms.DockStyle.Fill)
            SetControlLocation(GetPanel4(Me), New System.Drawing.Point(0, 254))
            SetControlName(GetPanel4(Me), Resources2.ResourceStrings.GetString(25518))
            SetControlSize(GetPanel4(Me), New System.Drawing.Size(840, 327))
            SetControlTabIndex(GetPanel4(Me), 18)
            '
            'DataGridView1
            '
            SetAllowUserToAddRows(GetDataGridView1(Me), False)
            SetAllowUserToDeleteRows(GetDataGridView1(Me), False)
            SetAllowUserToResizeRows(GetDataGridView1(Me), False)
            SetCellStyleBackColor(dataGridViewCellStyle1, CreateColorFromArgb(210, 250, 250))
            SetAlternatingRowsCellStyle(GetDataGridView1(Me), dataGridViewCellStyle1)
            SetGridBackgroundColor(GetDataGridView1(Me), GetWhiteColor())
            SetGridBorderStyle(GetDataGridView1(Me), System.Windows.Forms.BorderStyle.None)
            SetClipboardCopyMode(GetDataGridView1(Me), System.Windows.Forms.DataGridViewClipboardCopyMode.Disable)
            SetColumnHeadersHeight(GetDataGridView1(Me), 25)
            SetColumnHeadersHeightSizeMode(GetDataGridView1(Me), System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing)
            SetControlContextMenuStrip(GetDataGridView1(Me), GetContextMenuStrip1(Me))
            SetControlDock(GetDataGridView1(Me), System.Windows.Forms.DockStyle.Fill)
            SetGridColor(GetDataGridView1(Me), GetGradientActiveCaptionColor())
            SetControlLocation(GetDataGridView1(Me), New System.Drawing.Point(0, 0))
            SetMultiSelect(GetDataGridView1(Me), False)
            SetControlName(GetDataGridView1(Me), Resources2.ResourceStrings.GetString(11978))
            SetReadOnly(GetDataGridView1(Me), True)
            SetRowHeadersWidthSizeMode(GetDataGridView1(Me), System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing)
            SetRowHeight(GetRowTemplate(GetDataGridView1(Me)), 23)
            SetSelectionMode(GetDataGridView1(Me), System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect)
            SetControlSize(GetDataGridView1(Me), New System.Drawing.Size(840, 327))
            SetControlTabIndex(GetDataGridView1(Me), 11)
            '
            'MainForm
            '
            SetAutoScaleDimensions(Me, New System.Drawing.SizeF(6.0!, 12.0!))
            SetAutoScaleMode(Me, System.Windows.Forms.AutoScaleMode.Font)
            SetFormBackColor(Me, CreateColorFromArgb(252, 252, 252))
            SetFormClientSize(Me, New System.Drawing.Size(840, 581))
            AddControl(GetControls(Me), GetPanel4(Me))
            AddControl(GetControls(Me), GetMtSplitter1(Me))
            AddControl(GetControls(Me), GetSplitter2(Me))
            AddControl(GetControls(Me), GetPanel1(Me))
            SetControlName(Me, Resources2.ResourceStrings.GetString(1150))
            SetFormText(Me, Resources2.ResourceStrings.GetString(1150))
            ResumeControlLayout(GetContextMenuStrip1(Me), False)
            ResumeControlLayout(GetPanel1(Me), False)
            ResumeControlLayout(GetPanel3(Me), False)
            ResumeControlLayout(GetGroupBox2(Me), False)
            PerformControlLayout(GetGroupBox2(Me))
            ResumeControlLayout(GetPanel2(Me), False)
            ResumeControlLayout(GetGroupBox1(Me), False)
            PerformControlLayout(GetGroupBox1(Me))
            ResumeControlLayout(GetPanel4(Me), False)
            EndInitialization(GetDataGridView1(Me))
            ResumeControlLayout(Me, False)

        End Sub
    End Class
End Namespace
