Namespace Desktop.Main
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class MainForm
        Inherits t.BaseForm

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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
            Me.BsProgressBar1 = New Marquee.MarqueeControl()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.ImagedComboBox1 = New Global.Controls.CachingComboBox()
            Me.CrystalButton1 = New Widgets2.AnimatedButton()
            Me.MyTextBox1 = New Widgets3.PromptTextBox()
            Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
            Me.Label4 = New System.Windows.Forms.Label()
            Me.Label5 = New System.Windows.Forms.Label()
            Me.Label6 = New System.Windows.Forms.Label()
            Me.MyTextBox2 = New Widgets3.PromptTextBox()
            Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
            Me.pictureBox2 = New System.Windows.Forms.PictureBox()
            Me.PngButton1 = New Gadgets.FloatingImageButton()
            Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
            Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
            CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'BsProgressBar1
            '
            Me.BsProgressBar1.BackColor = System.Drawing.Color.Transparent
            Me.BsProgressBar1.Location = New System.Drawing.Point(101, 313)
            Me.BsProgressBar1.Name = Resources2.ResourceStrings.zuo(16420)
            Me.BsProgressBar1.Size = New System.Drawing.Size(377, 14)
            Me.BsProgressBar1.TabIndex = 0
            '
            'Label1
            '
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.Location = New System.Drawing.Point(258, 229)
            Me.Label1.Name = Resources2.ResourceStrings.zuo(11948)
            Me.Label1.Size = New System.Drawing.Size(85, 12)
            Me.Label1.TabIndex = 6
            Me.Label1.Text = Resources2.ResourceStrings.zuo(16452)
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Panel1
            '
            Me.Panel1.BackColor = System.Drawing.Color.Transparent
            Me.Panel1.BackgroundImage = Global.Resources.ResourceLoader.ResourceBitmap32()
            Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.Panel1.Location = New System.Drawing.Point(257, 131)
            Me.Panel1.Name = Resources2.ResourceStrings.zuo(3824)
            Me.Panel1.Size = New System.Drawing.Size(70, 70)
            Me.Panel1.TabIndex = 5
            '
            'ImagedComboBox1
            '
            Me.ImagedComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
            Me.ImagedComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ImagedComboBox1.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.ImagedComboBox1.FormattingEnabled = True
            Me.ImagedComboBox1.Location = New System.Drawing.Point(364, 131)
            Me.ImagedComboBox1.Name = Resources2.ResourceStrings.zuo(16468)
            Me.ImagedComboBox1.SetReady(True)
            Me.ImagedComboBox1.Size = New System.Drawing.Size(165, 30)
            Me.ImagedComboBox1.TabIndex = 0
            Me.ImagedComboBox1.Visible = False
            '
            'CrystalButton1
            '
            Me.CrystalButton1.BackColor = System.Drawing.Color.Transparent
            Me.CrystalButton1.SetAccentColor(System.Drawing.Color.FromArgb(126, 216, 218))
            Me.CrystalButton1.SetCaption(Resources2.ResourceStrings.zuo(16502))
            Me.CrystalButton1.SetGradientStart(192)
            Me.CrystalButton1.SetBaseAlpha(255)
            Me.CrystalButton1.SetFillAlpha(255)
            Me.CrystalButton1.SetFillColor(System.Drawing.Color.FromArgb(60, 60, 60))
            Me.CrystalButton1.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.CrystalButton1.Location = New System.Drawing.Point(364, 274)
            Me.CrystalButton1.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
            Me.CrystalButton1.Name = Resources2.ResourceStrings.zuo(16520)
            Me.CrystalButton1.Size = New System.Drawing.Size(165, 40)
            Me.CrystalButton1.TabIndex = 3
            Me.CrystalButton1.Visible = False
            '
            'MyTextBox1
            '
            Me.MyTextBox1.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.MyTextBox1.Location = New System.Drawing.Point(364, 178)
            Me.MyTextBox1.MaxLength = 18
            Me.MyTextBox1.Name = Resources2.ResourceStrings.zuo(12550)
            Me.MyTextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
            Me.MyTextBox1.HintText = ""
            Me.MyTextBox1.ShowCustomMenu = True
            Me.MyTextBox1.Size = New System.Drawing.Size(165, 29)
            Me.MyTextBox1.TabIndex = 1
            Me.MyTextBox1.Visible = False
            '
            'Label4
            '
            Me.Label4.AutoSize = True
            Me.Label4.BackColor = System.Drawing.Color.Transparent
            Me.Label4.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label4.ForeColor = System.Drawing.Color.FromArgb(60, 60, 60)
            Me.Label4.Location = New System.Drawing.Point(316, 136)
            Me.Label4.Name = Resources2.ResourceStrings.zuo(12142)
            Me.Label4.Size = New System.Drawing.Size(42, 22)
            Me.Label4.TabIndex = 8
            Me.Label4.Text = Resources2.ResourceStrings.zuo(16552)
            Me.Label4.Visible = False
            '
            'Label5
            '
            Me.Label5.AutoSize = True
            Me.Label5.BackColor = System.Drawing.Color.Transparent
            Me.Label5.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label5.ForeColor = System.Drawing.Color.FromArgb(60, 60, 60)
            Me.Label5.Location = New System.Drawing.Point(316, 181)
            Me.Label5.Name = Resources2.ResourceStrings.zuo(12390)
            Me.Label5.Size = New System.Drawing.Size(42, 22)
            Me.Label5.TabIndex = 9
            Me.Label5.Text = Resources2.ResourceStrings.zuo(16560)
            Me.Label5.Visible = False
            '
            'Label6
            '
            Me.Label6.AutoSize = True
            Me.Label6.BackColor = System.Drawing.Color.Transparent
            Me.Label6.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label6.ForeColor = System.Drawing.Color.FromArgb(60, 60, 60)
            Me.Label6.Location = New System.Drawing.Point(300, 225)
            Me.Label6.Name = Resources2.ResourceStrings.zuo(12574)
            Me.Label6.Size = New System.Drawing.Size(58, 22)
            Me.Label6.TabIndex = 11
            Me.Label6.Text = Resources2.ResourceStrings.zuo(16568)
            Me.Label6.Visible = False
            '
            'MyTextBox2
            '
            Me.MyTextBox2.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.MyTextBox2.Location = New System.Drawing.Point(364, 222)
            Me.MyTextBox2.MaxLength = 4
            Me.MyTextBox2.Name = Resources2.ResourceStrings.zuo(12590)
            Me.MyTextBox2.HintText = ""
            Me.MyTextBox2.ShowCustomMenu = True
            Me.MyTextBox2.Size = New System.Drawing.Size(103, 29)
            Me.MyTextBox2.TabIndex = 2
            Me.MyTextBox2.Visible = False
            '
            'pictureBox2
            '
            Me.pictureBox2.BackColor = System.Drawing.Color.White
            Me.pictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.pictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
            Me.pictureBox2.Location = New System.Drawing.Point(474, 224)
            Me.pictureBox2.Name = Resources2.ResourceStrings.zuo(16578)
            Me.pictureBox2.Size = New System.Drawing.Size(55, 25)
            Me.pictureBox2.TabIndex = 67
            Me.pictureBox2.TabStop = False
            Me.pictureBox2.Visible = False
            '
            'PngButton1
            '
            Me.PngButton1.BackColor = System.Drawing.Color.Transparent
            Me.PngButton1.BackgroundImage = Global.Resources.ResourceLoader.ResourceBitmap08()
            Me.PngButton1.ActiveImage = Global.Resources.ResourceLoader.ResourceBitmap10()
            Me.PngButton1.Caption = ""
            Me.PngButton1.HoverImage = Global.Resources.ResourceLoader.ResourceBitmap09()
            Me.PngButton1.Alpha = 255
            Me.PngButton1.TintColor = System.Drawing.Color.White
            Me.PngButton1.NormalImage = Global.Resources.ResourceLoader.ResourceBitmap08()
            Me.PngButton1.Location = New System.Drawing.Point(557, 0)
            Me.PngButton1.Name = Resources2.ResourceStrings.zuo(13736)
            Me.PngButton1.Size = New System.Drawing.Size(43, 24)
            Me.PngButton1.TabIndex = 7
            Me.PngButton1.Visible = False
            '
            'Timer1
            '
            Me.Timer1.Interval = 1000
            '
            'LinkLabel1
            '
            Me.LinkLabel1.AutoSize = True
            Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
            Me.LinkLabel1.Enabled = False
            Me.LinkLabel1.Location = New System.Drawing.Point(511, 379)
            Me.LinkLabel1.Name = Resources2.ResourceStrings.zuo(3908)
            Me.LinkLabel1.Size = New System.Drawing.Size(77, 12)
            Me.LinkLabel1.TabIndex = 68
            Me.LinkLabel1.TabStop = True
            Me.LinkLabel1.Text = Resources2.ResourceStrings.zuo(16604)
            '
            'MainForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackgroundImage = Global.Resources.ResourceLoader.ResourceBitmap17()
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.ClientSize = New System.Drawing.Size(600, 400)
            Me.Controls.Add(Me.LinkLabel1)
            Me.Controls.Add(Me.PngButton1)
            Me.Controls.Add(Me.pictureBox2)
            Me.Controls.Add(Me.Label6)
            Me.Controls.Add(Me.MyTextBox2)
            Me.Controls.Add(Me.Label5)
            Me.Controls.Add(Me.Label4)
            Me.Controls.Add(Me.MyTextBox1)
            Me.Controls.Add(Me.CrystalButton1)
            Me.Controls.Add(Me.ImagedComboBox1)
            Me.Controls.Add(Me.Panel1)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.BsProgressBar1)
            Me.Icon = CType(resources.GetObject(Resources2.ResourceStrings.zuo(3038)), System.Drawing.Icon)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = Resources2.ResourceStrings.zuo(16620)
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = Resources2.ResourceStrings.zuo(16636)
            CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents BsProgressBar1 As Marquee.MarqueeControl
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents ImagedComboBox1 As Global.Controls.CachingComboBox
        Friend WithEvents CrystalButton1 As Widgets2.AnimatedButton
        Friend WithEvents MyTextBox1 As Widgets3.PromptTextBox
        Friend WithEvents Timer2 As System.Windows.Forms.Timer
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents MyTextBox2 As Widgets3.PromptTextBox
        Friend WithEvents Timer3 As System.Windows.Forms.Timer
        Private WithEvents pictureBox2 As System.Windows.Forms.PictureBox
        Friend WithEvents PngButton1 As Gadgets.FloatingImageButton
        Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
        Friend WithEvents Timer1 As System.Windows.Forms.Timer
        Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    End Class
End Namespace
