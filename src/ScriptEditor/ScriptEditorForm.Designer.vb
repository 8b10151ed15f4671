Namespace ScriptEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScriptEditorForm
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
        Me.myToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnCut = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnPaste = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRunScript = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.删除脚本ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BsInquireText1 = New Global.FormControls.PngButtonPanel()
        Me.MtSplitter1 = New Global.BS.NavigationBar.MTSplitter()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.myToolStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'myToolStrip
        '
        Me.myToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnSave, Me.btnSaveAs, Me.toolStripSeparator1, Me.btnSelectAll, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.btnDelete, Me.toolStripSeparator2, Me.btnRunScript})
        Me.myToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.myToolStrip.Name = Global.Resources2.ResourceStrings.GetString(63458)
        Me.myToolStrip.ShowItemToolTips = False
        Me.myToolStrip.Size = New System.Drawing.Size(794, 40)
        Me.myToolStrip.TabIndex = 10
        Me.myToolStrip.Text = Global.Resources2.ResourceStrings.GetString(63484)
        '
        'btnNew
        '
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.White
        Me.btnNew.Name = Global.Resources2.ResourceStrings.GetString(63508)
        Me.btnNew.Size = New System.Drawing.Size(36, 37)
        Me.btnNew.Text = Global.Resources2.ResourceStrings.GetString(63524)
        Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSave
        '
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.White
        Me.btnSave.Name = Global.Resources2.ResourceStrings.GetString(63532)
        Me.btnSave.Size = New System.Drawing.Size(36, 37)
        Me.btnSave.Text = Global.Resources2.ResourceStrings.GetString(17076)
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSaveAs
        '
        Me.btnSaveAs.ImageTransparentColor = System.Drawing.Color.White
        Me.btnSaveAs.Name = Global.Resources2.ResourceStrings.GetString(63550)
        Me.btnSaveAs.Size = New System.Drawing.Size(48, 37)
        Me.btnSaveAs.Text = Global.Resources2.ResourceStrings.GetString(63572)
        Me.btnSaveAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = Global.Resources2.ResourceStrings.GetString(63582)
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btnSelectAll
        '
        Me.btnSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelectAll.Name = Global.Resources2.ResourceStrings.GetString(63624)
        Me.btnSelectAll.Size = New System.Drawing.Size(36, 37)
        Me.btnSelectAll.Text = Global.Resources2.ResourceStrings.GetString(18980)
        Me.btnSelectAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnCut
        '
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.White
        Me.btnCut.Name = Global.Resources2.ResourceStrings.GetString(63652)
        Me.btnCut.Size = New System.Drawing.Size(36, 37)
        Me.btnCut.Text = Global.Resources2.ResourceStrings.GetString(18830)
        Me.btnCut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnCopy
        '
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.White
        Me.btnCopy.Name = Global.Resources2.ResourceStrings.GetString(63668)
        Me.btnCopy.Size = New System.Drawing.Size(36, 37)
        Me.btnCopy.Text = Global.Resources2.ResourceStrings.GetString(18880)
        Me.btnCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnPaste
        '
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.White
        Me.btnPaste.Name = Global.Resources2.ResourceStrings.GetString(63686)
        Me.btnPaste.Size = New System.Drawing.Size(36, 37)
        Me.btnPaste.Text = Global.Resources2.ResourceStrings.GetString(63706)
        Me.btnPaste.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnDelete
        '
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.White
        Me.btnDelete.Name = Global.Resources2.ResourceStrings.GetString(63714)
        Me.btnDelete.Size = New System.Drawing.Size(36, 37)
        Me.btnDelete.Text = Global.Resources2.ResourceStrings.GetString(19030)
        Me.btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = Global.Resources2.ResourceStrings.GetString(63736)
        Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'btnRunScript
        '
        Me.btnRunScript.ImageTransparentColor = System.Drawing.Color.White
        Me.btnRunScript.Name = Global.Resources2.ResourceStrings.GetString(63778)
        Me.btnRunScript.Size = New System.Drawing.Size(60, 37)
        Me.btnRunScript.Text = Global.Resources2.ResourceStrings.GetString(63806)
        Me.btnRunScript.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(588, 40)
        Me.Panel1.Name = Global.Resources2.ResourceStrings.GetString(3824)
        Me.Panel1.Size = New System.Drawing.Size(206, 441)
        Me.Panel1.TabIndex = 230
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font(Global.Resources2.ResourceStrings.GetString(10446), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 30)
        Me.ListView1.Name = Global.Resources2.ResourceStrings.GetString(10454)
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(206, 411)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 13
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = Global.Resources2.ResourceStrings.GetString(52612)
        Me.ColumnHeader1.Width = 172
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.删除脚本ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = Global.Resources2.ResourceStrings.GetString(10526)
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(125, 26)
        '
        '删除脚本ToolStripMenuItem
        '
        Me.删除脚本ToolStripMenuItem.Name = Global.Resources2.ResourceStrings.GetString(63818)
        Me.删除脚本ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.删除脚本ToolStripMenuItem.Text = Global.Resources2.ResourceStrings.GetString(63864)
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BsInquireText1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = Global.Resources2.ResourceStrings.GetString(3892)
        Me.Panel3.Size = New System.Drawing.Size(206, 30)
        Me.Panel3.TabIndex = 2
        '
        'BsInquireText1
        '
        Me.BsInquireText1.BackColor = System.Drawing.Color.Transparent
        Me.BsInquireText1.SetInputText("")
        Me.BsInquireText1.SetCaption(Global.Resources2.ResourceStrings.GetString(63876))
        Me.BsInquireText1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BsInquireText1.Location = New System.Drawing.Point(0, 0)
        Me.BsInquireText1.Name = Global.Resources2.ResourceStrings.GetString(35872)
        Me.BsInquireText1.Size = New System.Drawing.Size(206, 30)
        Me.BsInquireText1.TabIndex = 0
        '
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.MtSplitter1.Location = New System.Drawing.Point(581, 40)
        Me.MtSplitter1.Name = Global.Resources2.ResourceStrings.GetString(3012)
        Me.MtSplitter1.Size = New System.Drawing.Size(7, 441)
        Me.MtSplitter1.SplitterBorderColor = System.Drawing.Color.Transparent
        Me.MtSplitter1.SplitterDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter1.SplitterLightColor = System.Drawing.SystemColors.Control
        Me.MtSplitter1.SplitterPaintAngle = 90.0!
        Me.MtSplitter1.TabIndex = 231
        Me.MtSplitter1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBox1.Location = New System.Drawing.Point(0, 460)
        Me.TextBox1.Name = Global.Resources2.ResourceStrings.GetString(11814)
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ShortcutsEnabled = False
        Me.TextBox1.Size = New System.Drawing.Size(581, 21)
        Me.TextBox1.TabIndex = 233
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(240, 240, 240)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 40)
        Me.Label1.Name = Global.Resources2.ResourceStrings.GetString(11948)
        Me.Label1.Size = New System.Drawing.Size(581, 23)
        Me.Label1.TabIndex = 235
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 63)
        Me.RichTextBox1.Name = Global.Resources2.ResourceStrings.GetString(63888)
        Me.RichTextBox1.Size = New System.Drawing.Size(581, 397)
        Me.RichTextBox1.TabIndex = 236
        Me.RichTextBox1.Text = ""
        '
        'ScriptEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 481)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.myToolStrip)
        Me.Name = Global.Resources2.ResourceStrings.GetString(63916)
        Me.Text = Global.Resources2.ResourceStrings.GetString(63916)
        Me.myToolStrip.ResumeLayout(False)
        Me.myToolStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents myToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Private WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Private WithEvents btnSaveAs As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnSelectAll As System.Windows.Forms.ToolStripButton
    Private WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Private WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Private WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Private WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnRunScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BsInquireText1 As Global.FormControls.PngButtonPanel
    Friend WithEvents MtSplitter1 As Global.BS.NavigationBar.MTSplitter
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 删除脚本ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
