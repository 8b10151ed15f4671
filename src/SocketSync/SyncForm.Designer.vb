Imports Resources2

Namespace SocketSync
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncForm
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.MyTextBox1 = New Widgets3.PromptTextBox()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'MyTextBox1
        '
        Me.MyTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.MyTextBox1.Multiline = True
        Me.MyTextBox1.Name = ResourceStrings.zuo(12550)
        Me.MyTextBox1.ReadOnly = True
        Me.MyTextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MyTextBox1.HintText = ""
        Me.MyTextBox1.ShowCustomMenu = True
        Me.MyTextBox1.Size = New System.Drawing.Size(931, 579)
        Me.MyTextBox1.TabIndex = 2
        '
        'SyncForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(931, 579)
        Me.Controls.Add(Me.MyTextBox1)
        Me.Name = ResourceStrings.zuo(2364)
        Me.Text = ResourceStrings.zuo(2364)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents MyTextBox1 As Widgets3.PromptTextBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
End Class
End Namespace
