Namespace AppForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionSetupForm
    Inherits ImageButtonApp.MainForm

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
        Me.CommandLink2 = New cp.CommandLinkButton()
        Me.CommandLink1 = New cp.CommandLinkButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox5 = New Widgets3.PromptTextBox()
        Me.TextBox4 = New Widgets3.PromptTextBox()
        Me.TextBox3 = New Widgets3.PromptTextBox()
        Me.TextBox2 = New Widgets3.PromptTextBox()
        Me.TextBox1 = New Widgets3.PromptTextBox()
        Me.validator1 = New Itboy.Components.Validator(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        Me.CommandLink2.BackColor = System.Drawing.Color.Transparent
        Me.CommandLink2.Active = True
        Me.CommandLink2.Caption = ""
        Me.CommandLink2.Font = New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CommandLink2.Description = Resources2.ResourceStrings.GetString(17076)
        Me.CommandLink2.ImageSize = New System.Drawing.Size(16, 16)
        Me.CommandLink2.Location = New System.Drawing.Point(185, 281)
        Me.CommandLink2.Name = Resources2.ResourceStrings.GetString(16294)
        Me.CommandLink2.Size = New System.Drawing.Size(81, 29)
        Me.CommandLink2.TabIndex = 88
        Me.CommandLink1.BackColor = System.Drawing.Color.Transparent
        Me.CommandLink1.Active = True
        Me.CommandLink1.Caption = ""
        Me.CommandLink1.Font = New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CommandLink1.Description = Resources2.ResourceStrings.GetString(17084)
        Me.CommandLink1.ImageSize = New System.Drawing.Size(16, 16)
        Me.CommandLink1.Location = New System.Drawing.Point(89, 281)
        Me.CommandLink1.Name = Resources2.ResourceStrings.GetString(16258)
        Me.CommandLink1.Size = New System.Drawing.Size(81, 29)
        Me.CommandLink1.TabIndex = 87
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(59, 234)
        Me.Label5.Name = Resources2.ResourceStrings.GetString(12390)
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 98
        Me.Label5.Text = Resources2.ResourceStrings.GetString(17092)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(71, 193)
        Me.Label4.Name = Resources2.ResourceStrings.GetString(12142)
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 97
        Me.Label4.Text = Resources2.ResourceStrings.GetString(16560)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(71, 151)
        Me.Label3.Name = Resources2.ResourceStrings.GetString(3852)
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 96
        Me.Label3.Text = Resources2.ResourceStrings.GetString(17102)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(71, 108)
        Me.Label2.Name = Resources2.ResourceStrings.GetString(11790)
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = Resources2.ResourceStrings.GetString(17110)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(59, 66)
        Me.Label1.Name = Resources2.ResourceStrings.GetString(11948)
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = Resources2.ResourceStrings.GetString(17118)
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Location = New System.Drawing.Point(107, 230)
        Me.TextBox5.MaxLength = 50
        Me.TextBox5.Name = Resources2.ResourceStrings.GetString(12418)
        Me.validator1.SetRequiredMessage(Me.TextBox5, Resources2.ResourceStrings.GetString(17130))
        Me.TextBox5.HintText = ""
        Me.TextBox5.ShowCustomMenu = True
        Me.TextBox5.Size = New System.Drawing.Size(159, 21)
        Me.TextBox5.TabIndex = 114
        Me.validator1.SetType(Me.TextBox5, Itboy.Components.ValidationType.Required)
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Location = New System.Drawing.Point(107, 189)
        Me.TextBox4.MaxLength = 50
        Me.TextBox4.Name = Resources2.ResourceStrings.GetString(12370)
        Me.validator1.SetRegularExpression(Me.TextBox4, Resources2.ResourceStrings.GetString(17150))
        Me.validator1.SetRegularExpressionMessage(Me.TextBox4, Resources2.ResourceStrings.GetString(17182))
        Me.validator1.SetRequiredMessage(Me.TextBox4, Resources2.ResourceStrings.GetString(17204))
        Me.TextBox4.HintText = ""
        Me.TextBox4.ShowCustomMenu = True
        Me.TextBox4.Size = New System.Drawing.Size(159, 21)
        Me.TextBox4.TabIndex = 113
        Me.validator1.SetType(Me.TextBox4, Itboy.Components.ValidationType.Required Or Itboy.Components.ValidationType.RegularExpression)
        Me.TextBox4.UseSystemPasswordChar = True
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(107, 147)
        Me.TextBox3.MaxLength = 50
        Me.TextBox3.Name = Resources2.ResourceStrings.GetString(11928)
        Me.validator1.SetRequiredMessage(Me.TextBox3, Resources2.ResourceStrings.GetString(17222))
        Me.TextBox3.HintText = ""
        Me.TextBox3.ShowCustomMenu = True
        Me.TextBox3.Size = New System.Drawing.Size(159, 21)
        Me.TextBox3.TabIndex = 112
        Me.validator1.SetType(Me.TextBox3, Itboy.Components.ValidationType.Required)
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.validator1.SetDataType(Me.TextBox2, Itboy.Components.ValidationDataType.Integer)
        Me.TextBox2.Location = New System.Drawing.Point(107, 104)
        Me.TextBox2.MaxLength = 6
        Me.TextBox2.Name = Resources2.ResourceStrings.GetString(12306)
        Me.validator1.SetRangeMessage(Me.TextBox2, Resources2.ResourceStrings.GetString(17240))
        Me.validator1.SetRangeOfLowerBound(Me.TextBox2, Resources2.ResourceStrings.GetString(3118))
        Me.validator1.SetRangeOfUpperBound(Me.TextBox2, Resources2.ResourceStrings.GetString(17264))
        Me.validator1.SetRequiredMessage(Me.TextBox2, Resources2.ResourceStrings.GetString(17278))
        Me.TextBox2.HintText = ""
        Me.TextBox2.ShowCustomMenu = True
        Me.TextBox2.Size = New System.Drawing.Size(159, 21)
        Me.TextBox2.TabIndex = 111
        Me.validator1.SetType(Me.TextBox2, Itboy.Components.ValidationType.Required Or Itboy.Components.ValidationType.Range)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(107, 62)
        Me.TextBox1.MaxLength = 500
        Me.TextBox1.Name = Resources2.ResourceStrings.GetString(11814)
        Me.validator1.SetRegularExpression(Me.TextBox1, Resources2.ResourceStrings.GetString(17298))
        Me.validator1.SetRegularExpressionMessage(Me.TextBox1, Resources2.ResourceStrings.GetString(17496))
        Me.validator1.SetRequiredMessage(Me.TextBox1, Resources2.ResourceStrings.GetString(17518))
        Me.TextBox1.HintText = ""
        Me.TextBox1.ShowCustomMenu = True
        Me.TextBox1.Size = New System.Drawing.Size(159, 21)
        Me.TextBox1.TabIndex = 110
        Me.validator1.SetType(Me.TextBox1, Itboy.Components.ValidationType.Required Or Itboy.Components.ValidationType.RegularExpression)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 339)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CommandLink2)
        Me.Controls.Add(Me.CommandLink1)
        Me.Name = Resources2.ResourceStrings.GetString(17530)
        Me.AllowMaximize = False
        Me.Text = Resources2.ResourceStrings.GetString(17530)
        Me.Controls.SetChildIndex(Me.CommandLink1, 0)
        Me.Controls.SetChildIndex(Me.CommandLink2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.TextBox1, 0)
        Me.Controls.SetChildIndex(Me.TextBox2, 0)
        Me.Controls.SetChildIndex(Me.TextBox3, 0)
        Me.Controls.SetChildIndex(Me.TextBox4, 0)
        Me.Controls.SetChildIndex(Me.TextBox5, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CommandLink2 As cp.CommandLinkButton
    Friend WithEvents CommandLink1 As cp.CommandLinkButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As Widgets3.PromptTextBox
    Friend WithEvents TextBox4 As Widgets3.PromptTextBox
    Friend WithEvents TextBox3 As Widgets3.PromptTextBox
    Friend WithEvents TextBox2 As Widgets3.PromptTextBox
    Friend WithEvents TextBox1 As Widgets3.PromptTextBox
    Private WithEvents validator1 As Itboy.Components.Validator
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
End Namespace
