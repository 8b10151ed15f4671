Imports Controls
Imports Resources2
Imports Widgets3

Namespace ShopManagement
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Friend Class ShopInfoForm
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
            Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
            Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
            Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
            Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
            Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
            Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
            Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.ImagedComboBox1 = New CachingComboBox()
            Me.Label8 = New System.Windows.Forms.Label()
            Me.MyTextBox6 = New PromptTextBox()
            Me.Label7 = New System.Windows.Forms.Label()
            Me.MyTextBox5 = New PromptTextBox()
            Me.Label6 = New System.Windows.Forms.Label()
            Me.MyTextBox4 = New PromptTextBox()
            Me.Label5 = New System.Windows.Forms.Label()
            Me.MyTextBox3 = New PromptTextBox()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.MyTextBox2 = New PromptTextBox()
            Me.Label4 = New System.Windows.Forms.Label()
            Me.MyTextBox1 = New PromptTextBox()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Panel2 = New System.Windows.Forms.Panel()
            Me.DataGridView1 = New System.Windows.Forms.DataGridView()
            Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            Me.MyTextBox7 = New PromptTextBox()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.ToolStrip1.SuspendLayout()
            Me.Panel1.SuspendLayout()
            Me.Panel2.SuspendLayout()
            CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()

            Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
            Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
            Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.ToolStripSeparator2, Me.ToolStripButton2, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator4, Me.ToolStripButton3})
            Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
            Me.ToolStrip1.Name = ResourceStrings.GetString(2304)
            Me.ToolStrip1.Size = New System.Drawing.Size(722, 25)
            Me.ToolStrip1.TabIndex = 35
            Me.ToolStrip1.Text = ResourceStrings.GetString(2304)

            Me.ToolStripLabel1.Name = ResourceStrings.GetString(9970)
            Me.ToolStripLabel1.Size = New System.Drawing.Size(68, 22)
            Me.ToolStripLabel1.Text = ResourceStrings.GetString(61460)
            Me.ToolStripLabel1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
            Me.ToolStripLabel1.ToolTipText = ResourceStrings.GetString(61048)

            Me.ToolStripSeparator1.Name = ResourceStrings.GetString(2372)
            Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)

            Me.ToolStripLabel2.Name = ResourceStrings.GetString(10004)
            Me.ToolStripLabel2.Size = New System.Drawing.Size(67, 22)
            Me.ToolStripLabel2.Text = ResourceStrings.GetString(61484)
            Me.ToolStripLabel2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
            Me.ToolStripLabel2.ToolTipText = ResourceStrings.GetString(17736)

            Me.ToolStripSeparator2.Name = ResourceStrings.GetString(1732)
            Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)

            Me.ToolStripButton2.Name = ResourceStrings.GetString(2414)
            Me.ToolStripButton2.Size = New System.Drawing.Size(69, 22)
            Me.ToolStripButton2.Text = ResourceStrings.GetString(61508)
            Me.ToolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
            Me.ToolStripButton2.ToolTipText = ResourceStrings.GetString(19030)

            Me.ToolStripSeparator3.Name = ResourceStrings.GetString(21306)
            Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)

            Me.ToolStripButton1.Enabled = False
            Me.ToolStripButton1.Name = ResourceStrings.GetString(2328)
            Me.ToolStripButton1.Size = New System.Drawing.Size(68, 22)
            Me.ToolStripButton1.Text = ResourceStrings.GetString(61532)
            Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
            Me.ToolStripButton1.ToolTipText = ResourceStrings.GetString(61092)

            Me.ToolStripSeparator4.Name = ResourceStrings.GetString(19960)
            Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)

            Me.ToolStripButton3.Enabled = False
            Me.ToolStripButton3.Name = ResourceStrings.GetString(10410)
            Me.ToolStripButton3.Size = New System.Drawing.Size(67, 22)
            Me.ToolStripButton3.Text = ResourceStrings.GetString(61556)
            Me.ToolStripButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
            Me.ToolStripButton3.ToolTipText = ResourceStrings.GetString(17076)

            Me.Panel1.Controls.Add(Me.MyTextBox7)
            Me.Panel1.Controls.Add(Me.Label3)
            Me.Panel1.Controls.Add(Me.ImagedComboBox1)
            Me.Panel1.Controls.Add(Me.Label8)
            Me.Panel1.Controls.Add(Me.MyTextBox6)
            Me.Panel1.Controls.Add(Me.Label7)
            Me.Panel1.Controls.Add(Me.MyTextBox5)
            Me.Panel1.Controls.Add(Me.Label6)
            Me.Panel1.Controls.Add(Me.MyTextBox4)
            Me.Panel1.Controls.Add(Me.Label5)
            Me.Panel1.Controls.Add(Me.MyTextBox3)
            Me.Panel1.Controls.Add(Me.Label2)
            Me.Panel1.Controls.Add(Me.MyTextBox2)
            Me.Panel1.Controls.Add(Me.Label4)
            Me.Panel1.Controls.Add(Me.MyTextBox1)
            Me.Panel1.Controls.Add(Me.Label1)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
            Me.Panel1.Location = New System.Drawing.Point(0, 25)
            Me.Panel1.Name = ResourceStrings.GetString(3824)
            Me.Panel1.Size = New System.Drawing.Size(722, 99)
            Me.Panel1.TabIndex = 37

            Me.ImagedComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
            Me.ImagedComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ImagedComboBox1.FormattingEnabled = True
            Me.ImagedComboBox1.Location = New System.Drawing.Point(630, 57)
            Me.ImagedComboBox1.Name = ResourceStrings.GetString(16468)
            Me.ImagedComboBox1.SetReady(True)
            Me.ImagedComboBox1.Size = New System.Drawing.Size(77, 22)
            Me.ImagedComboBox1.TabIndex = 160

            Me.Label8.AutoSize = True
            Me.Label8.Location = New System.Drawing.Point(596, 62)
            Me.Label8.Name = ResourceStrings.GetString(17874)
            Me.Label8.Size = New System.Drawing.Size(29, 12)
            Me.Label8.TabIndex = 18
            Me.Label8.Text = ResourceStrings.GetString(55814)

            Me.MyTextBox6.Location = New System.Drawing.Point(592, 17)
            Me.MyTextBox6.MaxLength = 50
            Me.MyTextBox6.Name = ResourceStrings.GetString(63276)
            Me.MyTextBox6.HintText = ""
            Me.MyTextBox6.ShowCustomMenu = True
            Me.MyTextBox6.Size = New System.Drawing.Size(115, 21)
            Me.MyTextBox6.TabIndex = 17

            Me.Label7.AutoSize = True
            Me.Label7.Location = New System.Drawing.Point(536, 21)
            Me.Label7.Name = ResourceStrings.GetString(17924)
            Me.Label7.Size = New System.Drawing.Size(53, 12)
            Me.Label7.TabIndex = 16
            Me.Label7.Text = ResourceStrings.GetString(55802)

            Me.MyTextBox5.Location = New System.Drawing.Point(397, 17)
            Me.MyTextBox5.MaxLength = 50
            Me.MyTextBox5.Name = ResourceStrings.GetString(63300)
            Me.MyTextBox5.HintText = ""
            Me.MyTextBox5.ShowCustomMenu = True
            Me.MyTextBox5.Size = New System.Drawing.Size(131, 21)
            Me.MyTextBox5.TabIndex = 15

            Me.Label6.AutoSize = True
            Me.Label6.Location = New System.Drawing.Point(350, 21)
            Me.Label6.Name = ResourceStrings.GetString(12574)
            Me.Label6.Size = New System.Drawing.Size(41, 12)
            Me.Label6.TabIndex = 14
            Me.Label6.Text = ResourceStrings.GetString(55792)

            Me.MyTextBox4.Location = New System.Drawing.Point(263, 58)
            Me.MyTextBox4.MaxLength = 200
            Me.MyTextBox4.Name = ResourceStrings.GetString(12502)
            Me.MyTextBox4.HintText = ""
            Me.MyTextBox4.ShowCustomMenu = True
            Me.MyTextBox4.Size = New System.Drawing.Size(206, 21)
            Me.MyTextBox4.TabIndex = 13

            Me.Label5.AutoSize = True
            Me.Label5.Location = New System.Drawing.Point(228, 62)
            Me.Label5.Name = ResourceStrings.GetString(12390)
            Me.Label5.Size = New System.Drawing.Size(29, 12)
            Me.Label5.TabIndex = 12
            Me.Label5.Text = ResourceStrings.GetString(55784)

            Me.MyTextBox3.Location = New System.Drawing.Point(263, 17)
            Me.MyTextBox3.MaxLength = 50
            Me.MyTextBox3.Name = ResourceStrings.GetString(12526)
            Me.MyTextBox3.HintText = ""
            Me.MyTextBox3.ShowCustomMenu = True
            Me.MyTextBox3.Size = New System.Drawing.Size(75, 21)
            Me.MyTextBox3.TabIndex = 11

            Me.Label2.AutoSize = True
            Me.Label2.Location = New System.Drawing.Point(228, 21)
            Me.Label2.Name = ResourceStrings.GetString(11790)
            Me.Label2.Size = New System.Drawing.Size(29, 12)
            Me.Label2.TabIndex = 10
            Me.Label2.Text = ResourceStrings.GetString(53774)

            Me.MyTextBox2.Location = New System.Drawing.Point(75, 58)
            Me.MyTextBox2.MaxLength = 50
            Me.MyTextBox2.Name = ResourceStrings.GetString(12590)
            Me.MyTextBox2.HintText = ""
            Me.MyTextBox2.ShowCustomMenu = True
            Me.MyTextBox2.Size = New System.Drawing.Size(144, 21)
            Me.MyTextBox2.TabIndex = 9

            Me.Label4.AutoSize = True
            Me.Label4.Location = New System.Drawing.Point(16, 62)
            Me.Label4.Name = ResourceStrings.GetString(12142)
            Me.Label4.Size = New System.Drawing.Size(53, 12)
            Me.Label4.TabIndex = 8
            Me.Label4.Text = ResourceStrings.GetString(54784)

            Me.MyTextBox1.Location = New System.Drawing.Point(75, 17)
            Me.MyTextBox1.MaxLength = 50
            Me.MyTextBox1.Name = ResourceStrings.GetString(12550)
            Me.MyTextBox1.HintText = ""
            Me.MyTextBox1.ShowCustomMenu = True
            Me.MyTextBox1.Size = New System.Drawing.Size(144, 21)
            Me.MyTextBox1.TabIndex = 7

            Me.Label1.AutoSize = True
            Me.Label1.Location = New System.Drawing.Point(16, 21)
            Me.Label1.Name = ResourceStrings.GetString(11948)
            Me.Label1.Size = New System.Drawing.Size(53, 12)
            Me.Label1.TabIndex = 3
            Me.Label1.Text = ResourceStrings.GetString(17724)

            Me.Panel2.Controls.Add(Me.DataGridView1)
            Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel2.Location = New System.Drawing.Point(0, 124)
            Me.Panel2.Name = ResourceStrings.GetString(16242)
            Me.Panel2.Size = New System.Drawing.Size(722, 327)
            Me.Panel2.TabIndex = 39

            Me.DataGridView1.AllowUserToAddRows = False
            Me.DataGridView1.AllowUserToDeleteRows = False
            Me.DataGridView1.AllowUserToResizeColumns = False
            Me.DataGridView1.AllowUserToResizeRows = False
            DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(252, Byte), Integer))
            Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
            Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
            Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
            Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
            Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
            DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
            DataGridViewCellStyle2.Font = New System.Drawing.Font(ResourceStrings.GetString(10446), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
            DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
            DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
            DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
            Me.DataGridView1.ColumnHeadersHeight = 30
            Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
            DataGridViewCellStyle3.Font = New System.Drawing.Font(ResourceStrings.GetString(10446), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
            DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
            DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
            DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
            Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
            Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.DataGridView1.EnableHeadersVisualStyles = False
            Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(232, Byte), Integer))
            Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
            Me.DataGridView1.MultiSelect = False
            Me.DataGridView1.Name = ResourceStrings.GetString(11978)
            Me.DataGridView1.ReadOnly = True
            Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
            DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
            DataGridViewCellStyle4.Font = New System.Drawing.Font(ResourceStrings.GetString(10446), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
            DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
            DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
            DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
            Me.DataGridView1.RowHeadersWidth = 50
            Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
            Me.DataGridView1.RowTemplate.Height = 23
            Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            Me.DataGridView1.Size = New System.Drawing.Size(722, 327)
            Me.DataGridView1.TabIndex = 17

            Me.MyTextBox7.Location = New System.Drawing.Point(538, 58)
            Me.MyTextBox7.MaxLength = 50
            Me.MyTextBox7.Name = ResourceStrings.GetString(63324)
            Me.MyTextBox7.HintText = ""
            Me.MyTextBox7.ShowCustomMenu = True
            Me.MyTextBox7.Size = New System.Drawing.Size(51, 21)
            Me.MyTextBox7.TabIndex = 162

            Me.Label3.AutoSize = True
            Me.Label3.Location = New System.Drawing.Point(480, 62)
            Me.Label3.Name = ResourceStrings.GetString(3852)
            Me.Label3.Size = New System.Drawing.Size(53, 12)
            Me.Label3.TabIndex = 161
            Me.Label3.Text = ResourceStrings.GetString(54772)

            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
            Me.ClientSize = New System.Drawing.Size(722, 451)
            Me.Controls.Add(Me.Panel2)
            Me.Controls.Add(Me.Panel1)
            Me.Controls.Add(Me.ToolStrip1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = ResourceStrings.GetString(63348)
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = ResourceStrings.GetString(63348)
            Me.ToolStrip1.ResumeLayout(False)
            Me.ToolStrip1.PerformLayout()
            Me.Panel1.ResumeLayout(False)
            Me.Panel1.PerformLayout()
            Me.Panel2.ResumeLayout(False)
            CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub

        Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
        Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
        Friend WithEvents MyTextBox2 As PromptTextBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents MyTextBox1 As PromptTextBox
        Friend WithEvents MyTextBox6 As PromptTextBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents MyTextBox5 As PromptTextBox
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents MyTextBox4 As PromptTextBox
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents MyTextBox3 As PromptTextBox
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents ImagedComboBox1 As CachingComboBox
        Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
        Friend WithEvents MyTextBox7 As PromptTextBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
    End Class
End Namespace
