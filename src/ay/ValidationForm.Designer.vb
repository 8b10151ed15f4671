Namespace ay
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValidationForm
    Inherits ImageButtonApp.MainForm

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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CommandLink2 = New cp.CommandLinkButton()
        Me.CommandLink1 = New cp.CommandLinkButton()
        Me.MyTextBox2 = New Widgets3.PromptTextBox()
        Me.validator1 = New Itboy.Components.Validator(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(14, 59)
        Me.Label1.Name = Resources2.ResourceStrings.zuo(11948)
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = Resources2.ResourceStrings.zuo(17724)
        '
        'CommandLink2
        '
        Me.CommandLink2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandLink2.BackColor = System.Drawing.Color.Transparent
        Me.CommandLink2.Active = True
        Me.CommandLink2.Note = ""
        Me.CommandLink2.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(10446), 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CommandLink2.Title = Resources2.ResourceStrings.zuo(16286)
        Me.CommandLink2.IconImage = Nothing
        Me.CommandLink2.IconSize = New System.Drawing.Size(16, 16)
        Me.CommandLink2.Location = New System.Drawing.Point(217, 91)
        Me.CommandLink2.Name = Resources2.ResourceStrings.zuo(16294)
        Me.CommandLink2.Size = New System.Drawing.Size(81, 29)
        Me.CommandLink2.TabIndex = 96
        '
        'CommandLink1
        '
        Me.CommandLink1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandLink1.BackColor = System.Drawing.Color.Transparent
        Me.CommandLink1.Active = True
        Me.CommandLink1.Note = ""
        Me.CommandLink1.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(10446), 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CommandLink1.Title = Resources2.ResourceStrings.zuo(17736)
        Me.CommandLink1.IconImage = Nothing
        Me.CommandLink1.IconSize = New System.Drawing.Size(16, 16)
        Me.CommandLink1.Location = New System.Drawing.Point(130, 91)
        Me.CommandLink1.Name = Resources2.ResourceStrings.zuo(16258)
        Me.CommandLink1.Size = New System.Drawing.Size(81, 29)
        Me.CommandLink1.TabIndex = 95
        '
        'MyTextBox2
        '
        Me.MyTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MyTextBox2.Location = New System.Drawing.Point(73, 55)
        Me.MyTextBox2.MaxLength = 200
        Me.MyTextBox2.Name = Resources2.ResourceStrings.zuo(12590)
        Me.validator1.SetRequiredMessage(Me.MyTextBox2, Resources2.ResourceStrings.zuo(17744))
        Me.MyTextBox2.HintText = ""
        Me.MyTextBox2.ShowCustomMenu = True
        Me.MyTextBox2.Size = New System.Drawing.Size(213, 21)
        Me.MyTextBox2.TabIndex = 100
        Me.validator1.SetType(Me.MyTextBox2, Itboy.Components.ValidationType.Required)
        '
        'ValidationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 133)
        Me.Controls.Add(Me.MyTextBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CommandLink2)
        Me.Controls.Add(Me.CommandLink1)
        Me.Name = Resources2.ResourceStrings.zuo(16604)
        Me.AllowMaximize = False
        Me.Text = Resources2.ResourceStrings.zuo(16604)
        Me.Controls.SetChildIndex(Me.CommandLink1, 0)
        Me.Controls.SetChildIndex(Me.CommandLink2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.MyTextBox2, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CommandLink2 As cp.CommandLinkButton
    Friend WithEvents CommandLink1 As cp.CommandLinkButton
    Friend WithEvents MyTextBox2 As Widgets3.PromptTextBox
    Friend WithEvents validator1 As Itboy.Components.Validator
End Class
End Namespace
