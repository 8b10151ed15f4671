Imports Resources2

Namespace Reporting2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportEntryForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.剪切ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.粘贴ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.全选ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox3 = New Widgets3.PromptTextBox()
        Me.MyComboBox1 = New ComboBoxControls.FilterComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New Widgets3.PromptTextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.删除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.MyPanel1 = New Layout2.DoubleBufferedPanel()
        Me.MyPanel2 = New Layout2.DoubleBufferedPanel()
        Me.MyPanel3 = New Layout2.DoubleBufferedPanel()
        Me.MtSplitter1 = New SplitterControls.ThreeDSplitter()
        Me.MyPanel4 = New Layout2.DoubleBufferedPanel()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MyPanel1.SuspendLayout()
        Me.MyPanel2.SuspendLayout()
        Me.MyPanel3.SuspendLayout()
        Me.MyPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Location = New System.Drawing.Point(192, 168)
        Me.LinkLabel1.Name = ResourceStrings.zuo(3908)
        Me.LinkLabel1.Size = New System.Drawing.Size(29, 12)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = ResourceStrings.zuo(29836)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font(ResourceStrings.zuo(10446), 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 45)
        Me.Label2.Name = ResourceStrings.zuo(11790)
        Me.Label2.Size = New System.Drawing.Size(193, 76)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = ResourceStrings.zuo(3744)
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = ResourceStrings.zuo(29774)
        Me.GroupBox1.Size = New System.Drawing.Size(243, 192)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'ContextMenuStrip3
        '
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.剪切ToolStripMenuItem1, Me.复制ToolStripMenuItem1, Me.粘贴ToolStripMenuItem1, Me.ToolStripSeparator4, Me.全选ToolStripMenuItem1, Me.删除ToolStripMenuItem1})
        Me.ContextMenuStrip3.Name = ResourceStrings.zuo(10526)
        Me.ContextMenuStrip3.Size = New System.Drawing.Size(101, 120)
        '
        '剪切ToolStripMenuItem1
        '
        Me.剪切ToolStripMenuItem1.Name = ResourceStrings.zuo(52050)
        Me.剪切ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.剪切ToolStripMenuItem1.Text = ResourceStrings.zuo(18830)
        '
        '复制ToolStripMenuItem1
        '
        Me.复制ToolStripMenuItem1.Name = ResourceStrings.zuo(52094)
        Me.复制ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.复制ToolStripMenuItem1.Text = ResourceStrings.zuo(18880)
        '
        '粘贴ToolStripMenuItem1
        '
        Me.粘贴ToolStripMenuItem1.Name = ResourceStrings.zuo(52138)
        Me.粘贴ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.粘贴ToolStripMenuItem1.Text = ResourceStrings.zuo(18930)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = ResourceStrings.zuo(19960)
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(97, 6)
        '
        '全选ToolStripMenuItem1
        '
        Me.全选ToolStripMenuItem1.Name = ResourceStrings.zuo(52182)
        Me.全选ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.全选ToolStripMenuItem1.Text = ResourceStrings.zuo(18980)
        '
        '删除ToolStripMenuItem1
        '
        Me.删除ToolStripMenuItem1.Name = ResourceStrings.zuo(52226)
        Me.删除ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.删除ToolStripMenuItem1.Text = ResourceStrings.zuo(19030)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font(ResourceStrings.zuo(10446), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 25)
        Me.Label5.Name = ResourceStrings.zuo(12390)
        Me.Label5.Size = New System.Drawing.Size(179, 45)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = ResourceStrings.zuo(52386)
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Name = ResourceStrings.zuo(29472)
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(61, 4)
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(214, 30)
        Me.Label16.Name = ResourceStrings.zuo(52402)
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 126
        Me.Label16.Text = ResourceStrings.zuo(45224)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox3)
        Me.GroupBox2.Controls.Add(Me.MyComboBox1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = ResourceStrings.zuo(29548)
        Me.GroupBox2.Size = New System.Drawing.Size(608, 192)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.Font = New System.Drawing.Font(ResourceStrings.zuo(3840), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(21, 129)
        Me.TextBox3.MaxLength = 50
        Me.TextBox3.Name = ResourceStrings.zuo(11928)
        Me.TextBox3.HintText = ""
        Me.TextBox3.ShowCustomMenu = True
        Me.TextBox3.Size = New System.Drawing.Size(568, 46)
        Me.TextBox3.TabIndex = 130
        '
        'MyComboBox1
        '
        Me.MyComboBox1.ContextMenuStrip = Me.ContextMenuStrip2
        Me.MyComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboBox1.FormattingEnabled = True
        Me.MyComboBox1.Items.AddRange(New Object() {ResourceStrings.zuo(52420), ResourceStrings.zuo(52434), ResourceStrings.zuo(52444), ResourceStrings.zuo(52454), ResourceStrings.zuo(52464)})
        Me.MyComboBox1.Location = New System.Drawing.Point(78, 88)
        Me.MyComboBox1.Name = ResourceStrings.zuo(52474)
        Me.MyComboBox1.HintText = ""
        Me.MyComboBox1.Size = New System.Drawing.Size(121, 20)
        Me.MyComboBox1.TabIndex = 129
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(19, 91)
        Me.Label1.Name = ResourceStrings.zuo(11948)
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = ResourceStrings.zuo(52500)
        '
        'ComboBox2
        '
        Me.ComboBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.Location = New System.Drawing.Point(216, 54)
        Me.ComboBox2.MaxLength = 500
        Me.ComboBox2.Multiline = True
        Me.ComboBox2.Name = ResourceStrings.zuo(29704)
        Me.ComboBox2.HintText = ""
        Me.ComboBox2.ShowCustomMenu = True
        Me.ComboBox2.Size = New System.Drawing.Size(373, 54)
        Me.ComboBox2.TabIndex = 127
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(210, 250, 250)
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridView1.ColumnHeadersHeight = 25
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = ResourceStrings.zuo(11978)
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(851, 391)
        Me.DataGridView1.TabIndex = 10
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.删除ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = ResourceStrings.zuo(10526)
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(101, 26)
        '
        '删除ToolStripMenuItem
        '
        Me.删除ToolStripMenuItem.Name = ResourceStrings.zuo(18988)
        Me.删除ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.删除ToolStripMenuItem.Text = ResourceStrings.zuo(19030)
        '
        'MyPanel1
        '
        Me.MyPanel1.Controls.Add(Me.MyPanel3)
        Me.MyPanel1.Controls.Add(Me.MyPanel2)
        Me.MyPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyPanel1.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel1.Name = ResourceStrings.zuo(4042)
        Me.MyPanel1.Size = New System.Drawing.Size(851, 192)
        Me.MyPanel1.TabIndex = 14
        '
        'MyPanel2
        '
        Me.MyPanel2.Controls.Add(Me.GroupBox1)
        Me.MyPanel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.MyPanel2.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel2.Name = ResourceStrings.zuo(19166)
        Me.MyPanel2.Size = New System.Drawing.Size(243, 192)
        Me.MyPanel2.TabIndex = 0
        '
        'MyPanel3
        '
        Me.MyPanel3.Controls.Add(Me.GroupBox2)
        Me.MyPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPanel3.Location = New System.Drawing.Point(243, 0)
        Me.MyPanel3.Name = ResourceStrings.zuo(11732)
        Me.MyPanel3.Size = New System.Drawing.Size(608, 192)
        Me.MyPanel3.TabIndex = 1
        '
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MtSplitter1.Enabled = False
        Me.MtSplitter1.Location = New System.Drawing.Point(0, 192)
        Me.MtSplitter1.Name = ResourceStrings.zuo(3012)
        Me.MtSplitter1.Size = New System.Drawing.Size(851, 4)
        Me.MtSplitter1.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter1.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter1.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter1.GradientAngle = 90.0!
        Me.MtSplitter1.TabIndex = 15
        Me.MtSplitter1.TabStop = False
        '
        'MyPanel4
        '
        Me.MyPanel4.Controls.Add(Me.DataGridView1)
        Me.MyPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPanel4.Location = New System.Drawing.Point(0, 196)
        Me.MyPanel4.Name = ResourceStrings.zuo(12072)
        Me.MyPanel4.Size = New System.Drawing.Size(851, 391)
        Me.MyPanel4.TabIndex = 16
        '
        'ReportEntryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
        Me.ClientSize = New System.Drawing.Size(851, 587)
        Me.Controls.Add(Me.MyPanel4)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.MyPanel1)
        Me.Name = ResourceStrings.zuo(1028)
        Me.Text = ResourceStrings.zuo(1028)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MyPanel1.ResumeLayout(False)
        Me.MyPanel2.ResumeLayout(False)
        Me.MyPanel3.ResumeLayout(False)
        Me.MyPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 剪切ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 复制ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 粘贴ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 全选ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 删除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ComboBox2 As Widgets3.PromptTextBox
    Friend WithEvents MyComboBox1 As ComboBoxControls.FilterComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As Widgets3.PromptTextBox
    Friend WithEvents MyPanel1 As Layout2.DoubleBufferedPanel
    Friend WithEvents MyPanel3 As Layout2.DoubleBufferedPanel
    Friend WithEvents MyPanel2 As Layout2.DoubleBufferedPanel
    Friend WithEvents MtSplitter1 As SplitterControls.ThreeDSplitter
    Friend WithEvents MyPanel4 As Layout2.DoubleBufferedPanel
End Class
End Namespace
