Imports Resources2

Namespace SerialTerminal
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TerminalForm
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.receivebytes = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.receivebox = New System.Windows.Forms.TextBox()
        Me.baudratebox = New System.Windows.Forms.ComboBox()
        Me.portnamebox = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.SuspendLayout()
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton2.Location = New System.Drawing.Point(177, 224)
        Me.RadioButton2.Name = ResourceStrings.zuo(61866)
        Me.RadioButton2.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton2.TabIndex = 128
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = ResourceStrings.zuo(13760)
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton1.Location = New System.Drawing.Point(104, 224)
        Me.RadioButton1.Name = ResourceStrings.zuo(61894)
        Me.RadioButton1.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton1.TabIndex = 127
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = ResourceStrings.zuo(61922)
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(254, 216)
        Me.Button3.Name = ResourceStrings.zuo(25858)
        Me.Button3.Size = New System.Drawing.Size(70, 29)
        Me.Button3.TabIndex = 126
        Me.Button3.Text = ResourceStrings.zuo(17084)
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(37, 193)
        Me.Label10.Name = ResourceStrings.zuo(29686)
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 125
        Me.Label10.Text = ResourceStrings.zuo(61930)
        '
        'Button2
        '
        Me.Button2.Image = Global.Resources.ResourceLoader.ResourceBitmap24()
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(346, 216)
        Me.Button2.Name = ResourceStrings.zuo(25886)
        Me.Button2.Size = New System.Drawing.Size(103, 29)
        Me.Button2.TabIndex = 124
        Me.Button2.Text = ResourceStrings.zuo(17076)
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        Me.ComboBox3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {ResourceStrings.zuo(3744), ResourceStrings.zuo(3118), ResourceStrings.zuo(61940), ResourceStrings.zuo(61946), ResourceStrings.zuo(61952), ResourceStrings.zuo(61958), ResourceStrings.zuo(61964), ResourceStrings.zuo(61970), ResourceStrings.zuo(20160), ResourceStrings.zuo(20166), ResourceStrings.zuo(3130)})
        Me.ComboBox3.Location = New System.Drawing.Point(105, 153)
        Me.ComboBox3.Name = ResourceStrings.zuo(61976)
        Me.ComboBox3.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox3.TabIndex = 123
        Me.ComboBox3.Text = ResourceStrings.zuo(3744)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = ResourceStrings.zuo(10526)
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ComboBox2
        '
        Me.ComboBox2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {ResourceStrings.zuo(3118), ResourceStrings.zuo(61940), ResourceStrings.zuo(61946), ResourceStrings.zuo(61952), ResourceStrings.zuo(61958), ResourceStrings.zuo(61998)})
        Me.ComboBox2.Location = New System.Drawing.Point(105, 121)
        Me.ComboBox2.Name = ResourceStrings.zuo(29704)
        Me.ComboBox2.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox2.TabIndex = 122
        Me.ComboBox2.Text = ResourceStrings.zuo(3118)
        '
        'ComboBox1
        '
        Me.ComboBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {ResourceStrings.zuo(61958), ResourceStrings.zuo(61964), ResourceStrings.zuo(61970), ResourceStrings.zuo(20160)})
        Me.ComboBox1.Location = New System.Drawing.Point(105, 89)
        Me.ComboBox1.Name = ResourceStrings.zuo(29740)
        Me.ComboBox1.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox1.TabIndex = 121
        Me.ComboBox1.Text = ResourceStrings.zuo(20160)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(37, 156)
        Me.Label9.Name = ResourceStrings.zuo(3984)
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 120
        Me.Label9.Text = ResourceStrings.zuo(62006)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(37, 124)
        Me.Label8.Name = ResourceStrings.zuo(17874)
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 119
        Me.Label8.Text = ResourceStrings.zuo(62018)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(37, 92)
        Me.Label5.Name = ResourceStrings.zuo(12390)
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 118
        Me.Label5.Text = ResourceStrings.zuo(62030)
        '
        'receivebytes
        '
        Me.receivebytes.ContextMenuStrip = Me.ContextMenuStrip1
        Me.receivebytes.Location = New System.Drawing.Point(105, 189)
        Me.receivebytes.Name = ResourceStrings.zuo(62042)
        Me.receivebytes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.receivebytes.Size = New System.Drawing.Size(121, 21)
        Me.receivebytes.TabIndex = 117
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(248, 26)
        Me.Label7.Name = ResourceStrings.zuo(17924)
        Me.Label7.Size = New System.Drawing.Size(65, 12)
        Me.Label7.TabIndex = 116
        Me.Label7.Text = ResourceStrings.zuo(62070)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(37, 63)
        Me.Label2.Name = ResourceStrings.zuo(11790)
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 115
        Me.Label2.Text = ResourceStrings.zuo(62084)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(37, 29)
        Me.Label1.Name = ResourceStrings.zuo(11948)
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 114
        Me.Label1.Text = ResourceStrings.zuo(62096)
        '
        'receivebox
        '
        Me.receivebox.ContextMenuStrip = Me.ContextMenuStrip1
        Me.receivebox.Location = New System.Drawing.Point(250, 42)
        Me.receivebox.Multiline = True
        Me.receivebox.Name = ResourceStrings.zuo(62106)
        Me.receivebox.Size = New System.Drawing.Size(199, 163)
        Me.receivebox.TabIndex = 113
        '
        'baudratebox
        '
        Me.baudratebox.ContextMenuStrip = Me.ContextMenuStrip1
        Me.baudratebox.FormattingEnabled = True
        Me.baudratebox.Items.AddRange(New Object() {ResourceStrings.zuo(62130), ResourceStrings.zuo(62140), ResourceStrings.zuo(62150), ResourceStrings.zuo(62160), ResourceStrings.zuo(62172), ResourceStrings.zuo(62184), ResourceStrings.zuo(62196), ResourceStrings.zuo(62208), ResourceStrings.zuo(62222), ResourceStrings.zuo(62236), ResourceStrings.zuo(62250), ResourceStrings.zuo(62264)})
        Me.baudratebox.Location = New System.Drawing.Point(105, 58)
        Me.baudratebox.Name = ResourceStrings.zuo(62280)
        Me.baudratebox.Size = New System.Drawing.Size(121, 20)
        Me.baudratebox.TabIndex = 112
        Me.baudratebox.Text = ResourceStrings.zuo(62160)
        '
        'portnamebox
        '
        Me.portnamebox.ContextMenuStrip = Me.ContextMenuStrip1
        Me.portnamebox.FormattingEnabled = True
        Me.portnamebox.Location = New System.Drawing.Point(105, 25)
        Me.portnamebox.Name = ResourceStrings.zuo(62306)
        Me.portnamebox.Size = New System.Drawing.Size(121, 20)
        Me.portnamebox.TabIndex = 111
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'TerminalForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
        Me.ClientSize = New System.Drawing.Size(472, 270)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.receivebytes)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.receivebox)
        Me.Controls.Add(Me.baudratebox)
        Me.Controls.Add(Me.portnamebox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ResourceStrings.zuo(62332)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ResourceStrings.zuo(62332)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents receivebytes As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents receivebox As System.Windows.Forms.TextBox
    Friend WithEvents baudratebox As System.Windows.Forms.ComboBox
    Friend WithEvents portnamebox As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
End Namespace
