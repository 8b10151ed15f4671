Namespace Dialogs2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataListDialog
    Inherits BSAsyncDialog.AsyncBaseDialog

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MyPanel1 = New Layout2.DoubleBufferedPanel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.MtSplitter2 = New SplitterControls.ThreeDSplitter()
        Me.BsInquireText1 = New FormControls.PngButtonPanel()
        Me.MtSplitter1 = New SplitterControls.ThreeDSplitter()
        Me.MyPanel2 = New Layout2.DoubleBufferedPanel()
        Me.WebBrowserEx1 = New App.Hosting.LocalBrowser()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.MyPanel1.SuspendLayout()
        Me.MyPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyPanel1
        '
        Me.MyPanel1.Controls.Add(Me.ListView1)
        Me.MyPanel1.Controls.Add(Me.MtSplitter2)
        Me.MyPanel1.Controls.Add(Me.BsInquireText1)
        Me.MyPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.MyPanel1.Location = New System.Drawing.Point(707, 0)
        Me.MyPanel1.Name = Resources2.ResourceStrings.zuo(4042)
        Me.MyPanel1.Size = New System.Drawing.Size(207, 591)
        Me.MyPanel1.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 34)
        Me.ListView1.Name = Resources2.ResourceStrings.zuo(10454)
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(207, 557)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 14
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = Resources2.ResourceStrings.zuo(35848)
        Me.ColumnHeader1.Width = 172
        '
        'MtSplitter2
        '
        Me.MtSplitter2.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.MtSplitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.MtSplitter2.Enabled = False
        Me.MtSplitter2.Location = New System.Drawing.Point(0, 30)
        Me.MtSplitter2.Name = Resources2.ResourceStrings.zuo(12046)
        Me.MtSplitter2.Size = New System.Drawing.Size(207, 4)
        Me.MtSplitter2.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter2.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter2.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter2.GradientAngle = 90.0!
        Me.MtSplitter2.TabIndex = 2
        Me.MtSplitter2.TabStop = False
        '
        'BsInquireText1
        '
        Me.BsInquireText1.BackColor = System.Drawing.Color.Transparent
        Me.BsInquireText1.SetInputText("")
        Me.BsInquireText1.SetCaption(Resources2.ResourceStrings.zuo(35860))
        Me.BsInquireText1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BsInquireText1.Location = New System.Drawing.Point(0, 0)
        Me.BsInquireText1.Name = Resources2.ResourceStrings.zuo(35872)
        Me.BsInquireText1.Size = New System.Drawing.Size(207, 30)
        Me.BsInquireText1.TabIndex = 1
        '
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.MtSplitter1.Location = New System.Drawing.Point(703, 0)
        Me.MtSplitter1.Name = Resources2.ResourceStrings.zuo(3012)
        Me.MtSplitter1.Size = New System.Drawing.Size(4, 591)
        Me.MtSplitter1.OutlineColor = System.Drawing.Color.Transparent
        Me.MtSplitter1.SeparatorDarkColor = System.Drawing.Color.FromArgb(189, 189, 189)
        Me.MtSplitter1.SeparatorLightColor = System.Drawing.SystemColors.ButtonHighlight
        Me.MtSplitter1.GradientAngle = 90.0!
        Me.MtSplitter1.TabIndex = 1
        Me.MtSplitter1.TabStop = False
        '
        'MyPanel2
        '
        Me.MyPanel2.Controls.Add(Me.WebBrowserEx1)
        Me.MyPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPanel2.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel2.Name = Resources2.ResourceStrings.zuo(19166)
        Me.MyPanel2.Size = New System.Drawing.Size(703, 591)
        Me.MyPanel2.TabIndex = 2
        '
        'WebBrowserEx1
        '
        Me.WebBrowserEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserEx1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowserEx1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserEx1.Name = Resources2.ResourceStrings.zuo(35904)
        Me.WebBrowserEx1.Size = New System.Drawing.Size(703, 591)
        Me.WebBrowserEx1.TabIndex = 0
        '
        'DataListDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 591)
        Me.Controls.Add(Me.MyPanel2)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.MyPanel1)
        Me.Name = Resources2.ResourceStrings.zuo(2450)
        Me.Text = Resources2.ResourceStrings.zuo(2450)
        Me.MyPanel1.ResumeLayout(False)
        Me.MyPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MyPanel1 As Layout2.DoubleBufferedPanel
    Friend WithEvents MtSplitter1 As SplitterControls.ThreeDSplitter
    Friend WithEvents MyPanel2 As Layout2.DoubleBufferedPanel
    Friend WithEvents WebBrowserEx1 As App.Hosting.LocalBrowser
    Friend WithEvents BsInquireText1 As FormControls.PngButtonPanel
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents MtSplitter2 As SplitterControls.ThreeDSplitter
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
End Class
End Namespace
