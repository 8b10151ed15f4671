Namespace App.Orders
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.全部ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.已交ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.未交ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.MtSplitter1 = New Global.SplitterControls.ThreeDSplitter()
        Me.BsDataGridView1 = New Global.Reporting.DataGridHostControl()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.复制单号ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除单号ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripDropDownButton1, Me.ToolStripButton1, Me.ToolStripSeparator1, Me.ToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripLabel3, Me.ToolStripTextBox1, Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(955, 25)
        Me.ToolStrip1.TabIndex = 98
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(56, 22)
        Me.ToolStripLabel1.Text = ""
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(20, 22)
        Me.ToolStripLabel2.Text = ""
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.全部ToolStripMenuItem, Me.已交ToolStripMenuItem, Me.未交ToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(69, 22)
        Me.ToolStripDropDownButton1.Text = ""
        '
        '全部ToolStripMenuItem
        '
        Me.全部ToolStripMenuItem.Checked = True
        Me.全部ToolStripMenuItem.CheckOnClick = True
        Me.全部ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.全部ToolStripMenuItem.Name = "全部ToolStripMenuItem"
        Me.全部ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.全部ToolStripMenuItem.Text = "全部"
        '
        '已交ToolStripMenuItem
        '
        Me.已交ToolStripMenuItem.CheckOnClick = True
        Me.已交ToolStripMenuItem.Name = "已交ToolStripMenuItem"
        Me.已交ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.已交ToolStripMenuItem.Text = "已交"
        '
        '未交ToolStripMenuItem
        '
        Me.未交ToolStripMenuItem.CheckOnClick = True
        Me.未交ToolStripMenuItem.Name = "未交ToolStripMenuItem"
        Me.未交ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.未交ToolStripMenuItem.Text = "未交"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = Global.Resources.ResourceLoader.ResourceBitmap21()
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(52, 22)
        Me.ToolStripButton1.Text = ""
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = Global.Resources.ResourceLoader.ResourceBitmap24()
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(52, 22)
        Me.ToolStripButton2.Text = ""
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripLabel3.Text = ""
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = Global.Resources.ResourceLoader.ResourceBitmap21()
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(52, 22)
        Me.ToolStripButton3.Text = ""
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader1})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Right
        Me.ListView1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(672, 25)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(283, 583)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 99
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 64
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        Me.ColumnHeader3.Width = 57
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ""
        Me.ColumnHeader4.Width = 70
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 65
        '
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.MtSplitter1.Enabled = False
        Me.MtSplitter1.Location = New System.Drawing.Point(668, 25)
        Me.MtSplitter1.Name = "MtSplitter1"
        Me.MtSplitter1.Size = New System.Drawing.Size(4, 583)
        Me.MtSplitter1.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter1.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter1.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter1.GradientAngle = 90.0!
        Me.MtSplitter1.TabIndex = 100
        Me.MtSplitter1.TabStop = False
        '
        'BsDataGridView1
        '
        Me.BsDataGridView1.AutoNumbering = True
        Me.BsDataGridView1.PrimaryKey = ""
        Me.BsDataGridView1.SelectClause = ""
        Me.BsDataGridView1.DisplayColumns = ""
        Me.BsDataGridView1.WhereClause = ""
        Me.BsDataGridView1.TopText = ""
        Me.BsDataGridView1.DisplayFontColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BsDataGridView1.DisplayFont = New System.Drawing.Font("微软雅黑", 9.0!)
        Me.BsDataGridView1.BottomGradientHeight = 40
        Me.BsDataGridView1.BottomGradientLeftColor = System.Drawing.Color.FromArgb(191, 197, 202)
        Me.BsDataGridView1.BottomLineColor = System.Drawing.Color.FromArgb(200, 96, 155, 173)
        Me.BsDataGridView1.BottomGradientRightColor = System.Drawing.Color.FromArgb(245, 251, 251)
        Me.BsDataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.BsDataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BsDataGridView1.PageCount = 60000L
        Me.BsDataGridView1.Location = New System.Drawing.Point(0, 25)
        Me.BsDataGridView1.Name = "BsDataGridView1"
        Me.BsDataGridView1.ShowBottomGradient = True
        Me.BsDataGridView1.ShowTopGradient = True
        Me.BsDataGridView1.Size = New System.Drawing.Size(668, 583)
        Me.BsDataGridView1.TabIndex = 101
        Me.BsDataGridView1.TopGradientHeight = 30
        Me.BsDataGridView1.TopGradientLeftColor = System.Drawing.Color.FromArgb(191, 197, 202)
        Me.BsDataGridView1.TopLineColor = System.Drawing.Color.FromArgb(200, 96, 155, 173)
        Me.BsDataGridView1.TopGradientRightColor = System.Drawing.Color.FromArgb(245, 251, 251)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.复制单号ToolStripMenuItem, Me.删除单号ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(125, 48)
        '
        '复制单号ToolStripMenuItem
        '
        Me.复制单号ToolStripMenuItem.Name = "复制单号ToolStripMenuItem"
        Me.复制单号ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.复制单号ToolStripMenuItem.Text = "复制单号"
        '
        '删除单号ToolStripMenuItem
        '
        Me.删除单号ToolStripMenuItem.Name = "删除单号ToolStripMenuItem"
        Me.删除单号ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.删除单号ToolStripMenuItem.Text = "删除单号"
        '
        'OrderForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
        Me.ClientSize = New System.Drawing.Size(955, 608)
        Me.Controls.Add(Me.BsDataGridView1)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "快快派"
        Me.Text = "快快派"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MtSplitter1 As Global.SplitterControls.ThreeDSplitter
    Friend WithEvents BsDataGridView1 As Global.Reporting.DataGridHostControl
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents 全部ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 已交ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 未交ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 复制单号ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除单号ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
