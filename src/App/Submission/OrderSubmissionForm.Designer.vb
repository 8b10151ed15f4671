Imports Layout2
Imports Widgets3
Imports SplitterControls
Imports Resources2

Namespace App.Submission
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderSubmissionForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.复制单号ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.MyPanel3 = New DoubleBufferedPanel()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New PromptTextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox3 = New PromptTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MyPanel1 = New DoubleBufferedPanel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.MyPanel5 = New DoubleBufferedPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MtSplitter1 = New ThreeDSplitter()
        Me.MtSplitter2 = New ThreeDSplitter()
        Me.MyPanel4 = New DoubleBufferedPanel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.MyPanel6 = New DoubleBufferedPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.MyPanel3.SuspendLayout()
        Me.MyPanel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyPanel5.SuspendLayout()
        Me.MyPanel4.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.复制单号ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = ResourceStrings.GetString(10526)
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(125, 26)
        '
        '复制单号ToolStripMenuItem
        '
        Me.复制单号ToolStripMenuItem.Name = ResourceStrings.GetString(10564)
        Me.复制单号ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.复制单号ToolStripMenuItem.Text = ResourceStrings.GetString(10610)
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.ContextMenuStrip2.Name = ResourceStrings.GetString(10526)
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(125, 26)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = ResourceStrings.GetString(11692)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem1.Text = ResourceStrings.GetString(10610)
        '
        'MyPanel3
        '
        Me.MyPanel3.Controls.Add(Me.CheckBox4)
        Me.MyPanel3.Controls.Add(Me.Label2)
        Me.MyPanel3.Controls.Add(Me.TextBox1)
        Me.MyPanel3.Controls.Add(Me.CheckBox3)
        Me.MyPanel3.Controls.Add(Me.CheckBox2)
        Me.MyPanel3.Controls.Add(Me.CheckBox1)
        Me.MyPanel3.Controls.Add(Me.TextBox3)
        Me.MyPanel3.Controls.Add(Me.Label1)
        Me.MyPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MyPanel3.Location = New System.Drawing.Point(0, 401)
        Me.MyPanel3.Name = ResourceStrings.GetString(11732)
        Me.MyPanel3.Size = New System.Drawing.Size(864, 125)
        Me.MyPanel3.TabIndex = 0
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox4.Location = New System.Drawing.Point(15, 83)
        Me.CheckBox4.Name = ResourceStrings.GetString(11752)
        Me.CheckBox4.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox4.TabIndex = 1
        Me.CheckBox4.Text = ResourceStrings.GetString(11774)
        Me.CheckBox4.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(367, 84)
        Me.Label2.Name = ResourceStrings.GetString(11790)
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 134
        Me.Label2.Text = ResourceStrings.GetString(11806)
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(402, 79)
        Me.TextBox1.MaxLength = 50
        Me.TextBox1.Name = ResourceStrings.GetString(11814)
        Me.TextBox1.HintText = ""
        Me.TextBox1.Size = New System.Drawing.Size(450, 21)
        Me.TextBox1.TabIndex = 5
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox3.Location = New System.Drawing.Point(311, 83)
        Me.CheckBox3.Name = ResourceStrings.GetString(11834)
        Me.CheckBox3.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox3.TabIndex = 4
        Me.CheckBox3.Text = ResourceStrings.GetString(11856)
        Me.CheckBox3.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Location = New System.Drawing.Point(257, 83)
        Me.CheckBox2.Name = ResourceStrings.GetString(11864)
        Me.CheckBox2.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox2.TabIndex = 3
        Me.CheckBox2.Text = ResourceStrings.GetString(11886)
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(179, 83)
        Me.CheckBox1.Name = ResourceStrings.GetString(11894)
        Me.CheckBox1.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = ResourceStrings.GetString(11916)
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.Font = New System.Drawing.Font(ResourceStrings.GetString(10446), 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(179, 19)
        Me.TextBox3.MaxLength = 50
        Me.TextBox3.Name = ResourceStrings.GetString(11928)
        Me.TextBox3.HintText = ""
        Me.TextBox3.ShowCustomMenu = True
        Me.TextBox3.Size = New System.Drawing.Size(673, 47)
        Me.TextBox3.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font(ResourceStrings.GetString(10446), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 29)
        Me.Label1.Name = ResourceStrings.GetString(11948)
        Me.Label1.Size = New System.Drawing.Size(163, 29)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = ResourceStrings.GetString(11964)
        '
        'MyPanel1
        '
        Me.MyPanel1.Controls.Add(Me.DataGridView1)
        Me.MyPanel1.Controls.Add(Me.MyPanel5)
        Me.MyPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyPanel1.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel1.Name = ResourceStrings.GetString(4042)
        Me.MyPanel1.Size = New System.Drawing.Size(864, 204)
        Me.MyPanel1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(210, 250, 250)
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridView1.ColumnHeadersHeight = 25
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.DataGridView1.Location = New System.Drawing.Point(0, 31)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = ResourceStrings.GetString(11978)
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 40
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(864, 173)
        Me.DataGridView1.TabIndex = 7
        '
        'MyPanel5
        '
        Me.MyPanel5.BackColor = System.Drawing.Color.FromArgb(240, 240, 240)
        Me.MyPanel5.Controls.Add(Me.Label3)
        Me.MyPanel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyPanel5.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel5.Name = ResourceStrings.GetString(12008)
        Me.MyPanel5.Size = New System.Drawing.Size(864, 31)
        Me.MyPanel5.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font(ResourceStrings.GetString(3840), 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(14, 7)
        Me.Label3.Name = ResourceStrings.GetString(3852)
        Me.Label3.Size = New System.Drawing.Size(107, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = ResourceStrings.GetString(12028)
        '
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MtSplitter1.Enabled = False
        Me.MtSplitter1.Location = New System.Drawing.Point(0, 204)
        Me.MtSplitter1.Name = ResourceStrings.GetString(3012)
        Me.MtSplitter1.Size = New System.Drawing.Size(864, 4)
        Me.MtSplitter1.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter1.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter1.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter1.GradientAngle = 90.0!
        Me.MtSplitter1.TabIndex = 3
        Me.MtSplitter1.TabStop = False
        '
        'MtSplitter2
        '
        Me.MtSplitter2.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.MtSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MtSplitter2.Enabled = False
        Me.MtSplitter2.Location = New System.Drawing.Point(0, 397)
        Me.MtSplitter2.Name = ResourceStrings.GetString(12046)
        Me.MtSplitter2.Size = New System.Drawing.Size(864, 4)
        Me.MtSplitter2.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter2.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter2.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter2.GradientAngle = 90.0!
        Me.MtSplitter2.TabIndex = 5
        Me.MtSplitter2.TabStop = False
        '
        'MyPanel4
        '
        Me.MyPanel4.Controls.Add(Me.DataGridView2)
        Me.MyPanel4.Controls.Add(Me.MyPanel6)
        Me.MyPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPanel4.Location = New System.Drawing.Point(0, 208)
        Me.MyPanel4.Name = ResourceStrings.GetString(12072)
        Me.MyPanel4.Size = New System.Drawing.Size(864, 189)
        Me.MyPanel4.TabIndex = 6
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(210, 250, 250)
        Me.DataGridView2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridView2.ColumnHeadersHeight = 25
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.ContextMenuStrip = Me.ContextMenuStrip2
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.GridColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.DataGridView2.Location = New System.Drawing.Point(0, 31)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = ResourceStrings.GetString(12092)
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersWidth = 40
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView2.RowTemplate.Height = 23
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(864, 158)
        Me.DataGridView2.TabIndex = 8
        '
        'MyPanel6
        '
        Me.MyPanel6.BackColor = System.Drawing.Color.FromArgb(240, 240, 240)
        Me.MyPanel6.Controls.Add(Me.Label4)
        Me.MyPanel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyPanel6.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel6.Name = ResourceStrings.GetString(12122)
        Me.MyPanel6.Size = New System.Drawing.Size(864, 31)
        Me.MyPanel6.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font(ResourceStrings.GetString(3840), 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(13, 7)
        Me.Label4.Name = ResourceStrings.GetString(12142)
        Me.Label4.Size = New System.Drawing.Size(107, 19)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = ResourceStrings.GetString(12158)
        '
        'OrderSubmissionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
        Me.ClientSize = New System.Drawing.Size(864, 526)
        Me.Controls.Add(Me.MyPanel4)
        Me.Controls.Add(Me.MtSplitter2)
        Me.Controls.Add(Me.MyPanel3)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.MyPanel1)
        Me.Name = ResourceStrings.GetString(1352)
        Me.Text = ResourceStrings.GetString(1352)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.MyPanel3.ResumeLayout(False)
        Me.MyPanel3.PerformLayout()
        Me.MyPanel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyPanel5.ResumeLayout(False)
        Me.MyPanel5.PerformLayout()
        Me.MyPanel4.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyPanel6.ResumeLayout(False)
        Me.MyPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MyPanel1 As DoubleBufferedPanel
    Friend WithEvents MyPanel3 As DoubleBufferedPanel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents MyPanel5 As DoubleBufferedPanel
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As PromptTextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox3 As PromptTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 复制单号ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MtSplitter1 As ThreeDSplitter
    Friend WithEvents MtSplitter2 As ThreeDSplitter
    Friend WithEvents MyPanel4 As DoubleBufferedPanel
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents MyPanel6 As DoubleBufferedPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
