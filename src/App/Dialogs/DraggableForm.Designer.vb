Namespace App.Dialogs
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class DraggableForm
        Inherits Global.t.BaseForm

#Region "窗体清理"
        '重写 Dispose 以清理组件列表。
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
#End Region

        Private components As System.ComponentModel.IContainer

#Region "创建消息"
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.Panel2 = New System.Windows.Forms.Panel()
            Me.CommandLink1 = New Global.cp.CommandLinkButton()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.Panel2.SuspendLayout()
            Me.SuspendLayout()
            '
            'Panel2
            '
            Me.Panel2.BackColor = System.Drawing.Color.Transparent
            Me.Panel2.Controls.Add(Me.CommandLink1)
            Me.Panel2.Controls.Add(Me.Label1)
            Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel2.Location = New System.Drawing.Point(0, 30)
            Me.Panel2.Name = "Panel2"
            Me.Panel2.Size = New System.Drawing.Size(399, 143)
            Me.Panel2.TabIndex = 86
            '
            'CommandLink1
            '
            Me.CommandLink1.Note = ""
            Me.CommandLink1.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.CommandLink1.Title = "暂无描述"
            Me.CommandLink1.IconSize = New System.Drawing.Size(16, 16)
            Me.CommandLink1.Location = New System.Drawing.Point(306, 102)
            Me.CommandLink1.Name = "CommandLink1"
            Me.CommandLink1.Size = New System.Drawing.Size(81, 29)
            Me.CommandLink1.TabIndex = 82
            '
            'Label1
            '
            Me.Label1.AutoEllipsis = True
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label1.Location = New System.Drawing.Point(14, 13)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(371, 84)
            Me.Label1.TabIndex = 80
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Panel1
            '
            Me.Panel1.BackColor = System.Drawing.Color.Transparent
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
            Me.Panel1.Location = New System.Drawing.Point(0, 0)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(399, 30)
            Me.Panel1.TabIndex = 85
            '
            'DraggableForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            Me.ClientSize = New System.Drawing.Size(399, 173)
            Me.Controls.Add(Me.Panel2)
            Me.Controls.Add(Me.Panel1)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "设置"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "设置"
            Me.Panel2.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
#End Region

        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents CommandLink1 As Global.cp.CommandLinkButton
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
    End Class
End Namespace
