Imports Resources2

Namespace OrderManagement2
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class OrderListForm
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
            Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
            Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
            Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
            Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
            Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
            Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
            Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
            Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.ListView1 = New System.Windows.Forms.ListView()
            Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
            Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
            Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
            Me.MtSplitter1 = New SplitterControls.ThreeDSplitter()
            Me.BsDataGridView1 = New Reporting.DataGridHostControl()
            Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.复制单号ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            Me.删除记录ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolStrip1.SuspendLayout()
            Me.Panel1.SuspendLayout()
            Me.ContextMenuStrip1.SuspendLayout()
            Me.SuspendLayout()
            '
            'ToolStrip1
            '
            Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripSeparator1, Me.ToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripLabel3, Me.ToolStripTextBox1, Me.ToolStripButton3})
            Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
            Me.ToolStrip1.Name = ResourceStrings.zuo(2304)
            Me.ToolStrip1.Size = New System.Drawing.Size(851, 25)
            Me.ToolStrip1.TabIndex = 109
            Me.ToolStrip1.Text = ResourceStrings.zuo(2304)
            '
            'ToolStripLabel1
            '
            Me.ToolStripLabel1.Name = ResourceStrings.zuo(9970)
            Me.ToolStripLabel1.Size = New System.Drawing.Size(56, 22)
            Me.ToolStripLabel1.Text = ResourceStrings.zuo(35312)
            '
            'ToolStripLabel2
            '
            Me.ToolStripLabel2.Name = ResourceStrings.zuo(10004)
            Me.ToolStripLabel2.Size = New System.Drawing.Size(20, 22)
            Me.ToolStripLabel2.Text = ResourceStrings.zuo(10038)
            '
            'ToolStripButton1
            '
            Me.ToolStripButton1.Image = Global.Resources.ResourceLoader.ResourceBitmap21()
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
            Me.ToolStripButton2.Image = Global.Resources.ResourceLoader.ResourceBitmap24()
            Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.ToolStripButton2.Name = ResourceStrings.zuo(2414)
            Me.ToolStripButton2.Size = New System.Drawing.Size(52, 22)
            Me.ToolStripButton2.Text = ResourceStrings.zuo(10330)
            '
            'ToolStripSeparator2
            '
            Me.ToolStripSeparator2.Name = ResourceStrings.zuo(1732)
            Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
            '
            'ToolStripLabel3
            '
            Me.ToolStripLabel3.Name = ResourceStrings.zuo(10338)
            Me.ToolStripLabel3.Size = New System.Drawing.Size(32, 22)
            Me.ToolStripLabel3.Text = ResourceStrings.zuo(5314)
            '
            'ToolStripTextBox1
            '
            Me.ToolStripTextBox1.Name = ResourceStrings.zuo(10372)
            Me.ToolStripTextBox1.Size = New System.Drawing.Size(150, 25)
            '
            'ToolStripButton3
            '
            Me.ToolStripButton3.Image = Global.Resources.ResourceLoader.ResourceBitmap21()
            Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.ToolStripButton3.Name = ResourceStrings.zuo(10410)
            Me.ToolStripButton3.Size = New System.Drawing.Size(52, 22)
            Me.ToolStripButton3.Text = ResourceStrings.zuo(10322)
            '
            'Panel1
            '
            Me.Panel1.Controls.Add(Me.ListView1)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
            Me.Panel1.Location = New System.Drawing.Point(639, 25)
            Me.Panel1.Name = ResourceStrings.zuo(3824)
            Me.Panel1.Size = New System.Drawing.Size(212, 541)
            Me.Panel1.TabIndex = 111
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
            Me.ListView1.Size = New System.Drawing.Size(212, 541)
            Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
            Me.ListView1.TabIndex = 90
            Me.ListView1.UseCompatibleStateImageBehavior = False
            Me.ListView1.View = System.Windows.Forms.View.Details
            '
            'ColumnHeader2
            '
            Me.ColumnHeader2.Text = ResourceStrings.zuo(10476)
            Me.ColumnHeader2.Width = 64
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
            Me.MtSplitter1.Location = New System.Drawing.Point(635, 25)
            Me.MtSplitter1.Name = ResourceStrings.zuo(3012)
            Me.MtSplitter1.Size = New System.Drawing.Size(4, 541)
            Me.MtSplitter1.OutlineColor = System.Drawing.Color.Transparent
            Me.MtSplitter1.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
            Me.MtSplitter1.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
            Me.MtSplitter1.GradientAngle = 90.0!
            Me.MtSplitter1.TabIndex = 112
            Me.MtSplitter1.TabStop = False
            '
            'BsDataGridView1
            '
            Me.BsDataGridView1.AutoNumbering = True
            Me.BsDataGridView1.PagingEnabled = True
            Me.BsDataGridView1.PrimaryKey = ""
            Me.BsDataGridView1.SelectClause = ""
            Me.BsDataGridView1.DisplayColumns = ""
            Me.BsDataGridView1.WhereClause = ""
            Me.BsDataGridView1.TableName = ""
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
            Me.BsDataGridView1.Size = New System.Drawing.Size(635, 541)
            Me.BsDataGridView1.TabIndex = 113
            Me.BsDataGridView1.TopGradientHeight = 30
            Me.BsDataGridView1.TopGradientLeftColor = System.Drawing.Color.FromArgb(191, 197, 202)
            Me.BsDataGridView1.TopLineColor = System.Drawing.Color.FromArgb(200, 96, 155, 173)
            Me.BsDataGridView1.TopGradientRightColor = System.Drawing.Color.FromArgb(245, 251, 251)
            '
            'ContextMenuStrip1
            '
            Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.复制单号ToolStripMenuItem, Me.删除记录ToolStripMenuItem})
            Me.ContextMenuStrip1.Name = ResourceStrings.zuo(10526)
            Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 70)
            '
            '复制单号ToolStripMenuItem
            '
            Me.复制单号ToolStripMenuItem.Name = ResourceStrings.zuo(10564)
            Me.复制单号ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
            Me.复制单号ToolStripMenuItem.Text = ResourceStrings.zuo(10610)
            '
            '删除记录ToolStripMenuItem
            '
            Me.删除记录ToolStripMenuItem.Name = ResourceStrings.zuo(33606)
            Me.删除记录ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
            Me.删除记录ToolStripMenuItem.Text = ResourceStrings.zuo(33652)
            '
            'OrderListForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(851, 566)
            Me.Controls.Add(Me.BsDataGridView1)
            Me.Controls.Add(Me.MtSplitter1)
            Me.Controls.Add(Me.Panel1)
            Me.Controls.Add(Me.ToolStrip1)
            Me.Name = ResourceStrings.zuo(1662)
            Me.Text = ResourceStrings.zuo(1662)
            Me.ToolStrip1.ResumeLayout(False)
            Me.ToolStrip1.PerformLayout()
            Me.Panel1.ResumeLayout(False)
            Me.ContextMenuStrip1.ResumeLayout(False)
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub

        Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
        Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
        Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
        Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
        Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
        Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents ListView1 As System.Windows.Forms.ListView
        Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
        Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
        Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
        Friend WithEvents MtSplitter1 As SplitterControls.ThreeDSplitter
        Friend WithEvents BsDataGridView1 As Reporting.DataGridHostControl
        Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents 复制单号ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
        Friend WithEvents 删除记录ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    End Class
End Namespace
