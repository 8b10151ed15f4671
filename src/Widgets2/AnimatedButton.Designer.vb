Namespace Widgets2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnimatedButton
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.tmrOn = New System.Windows.Forms.Timer(Me.components)
        Me.tmrOut = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'tmrOn
        '
        Me.tmrOn.Interval = 1
        '
        'tmrOut
        '
        Me.tmrOut.Interval = 1
        '
        'AnimatedButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 22.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Name = Resources2.ResourceStrings.zuo(18678)
        Me.Size = New System.Drawing.Size(100, 30)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tmrOn As System.Windows.Forms.Timer
    Friend WithEvents tmrOut As System.Windows.Forms.Timer
End Class
End Namespace
