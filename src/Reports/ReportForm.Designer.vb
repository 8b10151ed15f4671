Imports Resources2

Namespace Reports
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Windows Form Designer 需要
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.复制单号ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.MtSplitter1 = New Global.SplitterControls.ThreeDSplitter()
        Me.BsDataGridView1 = New Global.Reporting.DataGridHostControl()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripSeparator1, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = ResourceStrings.zuo(2304)
        Me.ToolStrip1.Size = New System.Drawing.Size(1023, 25)
        Me.ToolStrip1.TabIndex = 115
        Me.ToolStrip1.Text = ResourceStrings.zuo(2304)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = ResourceStrings.zuo(9970)
        Me.ToolStripLabel1.Size = New System.Drawing.Size(56, 22)
        Me.ToolStripLabel1.Text = ResourceStrings.zuo(5322)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = ResourceStrings.zuo(10004)
        Me.ToolStripLabel2.Size = New System.Drawing.Size(20, 22)
        Me.ToolStripLabel2.Text = ResourceStrings.zuo(10038)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = Global.Resources.ResourceLoader.ResourceBitmap21
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = ResourceStrings.zuo(2328)
        Me.ToolStripButton1.Size = New System.Drawing.Size(52, 22)
        Me.ToolStripButton1.Text = ResourceStrings.zuo(10322)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = ResourceStrings.zuo(2372)
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = Global.Resources.ResourceLoader.ResourceBitmap24
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = ResourceStrings.zuo(2414)
        Me.ToolStripButton2.Size = New System.Drawing.Size(52, 22)
        Me.ToolStripButton2.Text = ResourceStrings.zuo(10330)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.复制单号ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = ResourceStrings.zuo(10526)
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(125, 26)
        '
        '复制单号ToolStripMenuItem
        '
        Me.复制单号ToolStripMenuItem.Name = ResourceStrings.zuo(10564)
        Me.复制单号ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.复制单号ToolStripMenuItem.Text = ResourceStrings.zuo(10610)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(782, 25)
        Me.Panel1.Name = ResourceStrings.zuo(3824)
        Me.Panel1.Size = New System.Drawing.Size(241, 612)
        Me.Panel1.TabIndex = 119
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font(ResourceStrings.zuo(10446), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = ResourceStrings.zuo(10454)
        Me.ListView1.Size = New System.Drawing.Size(241, 612)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 90
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ResourceStrings.zuo(5478)
        Me.ColumnHeader2.Width = 90
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ResourceStrings.zuo(10484)
        Me.ColumnHeader3.Width = 57
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ResourceStrings.zuo(34644)
        Me.ColumnHeader4.Width = 71
        '
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.MtSplitter1.Location = New System.Drawing.Point(778, 25)
        Me.MtSplitter1.Name = ResourceStrings.zuo(3012)
        Me.MtSplitter1.Size = New System.Drawing.Size(4, 612)
        Me.MtSplitter1.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter1.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter1.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter1.GradientAngle = 90.0!
        Me.MtSplitter1.TabIndex = 120
        Me.MtSplitter1.TabStop = False
        '
        'BsDataGridView1
        '
        Me.BsDataGridView1.AutoNumbering = True
        Me.BsDataGridView1.PagingEnabled = False
        Me.BsDataGridView1.PrimaryKey = ""
        Me.BsDataGridView1.SelectClause = ""
        Me.BsDataGridView1.DisplayColumns = ""
        Me.BsDataGridView1.WhereClause = ""
        Me.BsDataGridView1.TableName = ResourceStrings.zuo(1604)
        Me.BsDataGridView1.TopText = ""
        Me.BsDataGridView1.DisplayFontColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BsDataGridView1.DisplayFont = New System.Drawing.Font(ResourceStrings.zuo(10446), 9.0!)
        Me.BsDataGridView1.BottomGradientHeight = 40
        Me.BsDataGridView1.BottomGradientLeftColor = System.Drawing.Color.FromArgb(191, 197, 202)
        Me.BsDataGridView1.BottomLineColor = System.Drawing.Color.FromArgb(200, 96, 155, 173)
        Me.BsDataGridView1.BottomGradientRightColor = System.Drawing.Color.FromArgb(245, 251, 251)
        Me.BsDataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.BsDataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BsDataGridView1.PageCount = 60000L
        Me.BsDataGridView1.Location = New System.Drawing.Point(0, 25)
        Me.BsDataGridView1.Name = ResourceStrings.zuo(10492)
        Me.BsDataGridView1.ShowBottomGradient = True
        Me.BsDataGridView1.ShowTopGradient = True
        Me.BsDataGridView1.Size = New System.Drawing.Size(778, 612)
        Me.BsDataGridView1.TabIndex = 121
        Me.BsDataGridView1.TopGradientHeight = 30
        Me.BsDataGridView1.TopGradientLeftColor = System.Drawing.Color.FromArgb(191, 197, 202)
        Me.BsDataGridView1.TopLineColor = System.Drawing.Color.FromArgb(200, 96, 155, 173)
        Me.BsDataGridView1.TopGradientRightColor = System.Drawing.Color.FromArgb(245, 251, 251)
        '
        'ReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1023, 637)
        Me.Controls.Add(Me.BsDataGridView1)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = ResourceStrings.zuo(2182)
        Me.Text = ResourceStrings.zuo(2182)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 复制单号ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MtSplitter1 As Global.SplitterControls.ThreeDSplitter
    Friend WithEvents BsDataGridView1 As Global.Reporting.DataGridHostControl
End Class
End Namespace
