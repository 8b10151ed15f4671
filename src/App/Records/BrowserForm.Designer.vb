Namespace App.Records
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Friend Class BrowserForm
        Inherits Form

        Private components As System.ComponentModel.IContainer
        Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
        Friend WithEvents Timer1 As System.Windows.Forms.Timer
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents Panel3 As System.Windows.Forms.Panel
        Friend WithEvents Panel4 As System.Windows.Forms.Panel
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
        Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox3 As Widgets3.PromptTextBox
        Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

        Public Sub New()
            InitializeComponent()
            ' The connection settings every lookup of this form passes on; nothing else sets them.
            _dataSource = New Config.ResourceLoader()
            InitializeForm()
        End Sub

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

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Me.components = New System.ComponentModel.Container()
            Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.Panel3 = New System.Windows.Forms.Panel()
            Me.GroupBox2 = New System.Windows.Forms.GroupBox()
            Me.ComboBox1 = New System.Windows.Forms.ComboBox()
            Me.TextBox1 = New System.Windows.Forms.TextBox()
            Me.TextBox2 = New System.Windows.Forms.TextBox()
            Me.TextBox3 = New Widgets3.PromptTextBox()
            Me.Panel2 = New System.Windows.Forms.Panel()
            Me.GroupBox1 = New System.Windows.Forms.GroupBox()
            Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.Panel4 = New System.Windows.Forms.Panel()
            Me.DataGridView1 = New System.Windows.Forms.DataGridView()
            Me.Panel1.SuspendLayout()
            Me.Panel3.SuspendLayout()
            Me.GroupBox2.SuspendLayout()
            Me.Panel2.SuspendLayout()
            Me.GroupBox1.SuspendLayout()
            Me.Panel4.SuspendLayout()
            CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'Timer1
            '
            Me.Timer1.Enabled = True
            '
            'Panel1
            '
            Me.Panel1.Controls.Add(Me.Panel3)
            Me.Panel1.Controls.Add(Me.Panel2)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
            Me.Panel1.Location = New System.Drawing.Point(0, 0)
            Me.Panel1.Size = New System.Drawing.Size(840, 249)
            Me.Panel1.TabIndex = 14
            '
            'Panel3
            '
            Me.Panel3.Controls.Add(Me.GroupBox2)
            Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel3.Location = New System.Drawing.Point(201, 0)
            Me.Panel3.Size = New System.Drawing.Size(639, 249)
            Me.Panel3.TabIndex = 2
            '
            'GroupBox2
            '
            Me.GroupBox2.Controls.Add(Me.TextBox3)
            Me.GroupBox2.Controls.Add(Me.TextBox2)
            Me.GroupBox2.Controls.Add(Me.TextBox1)
            Me.GroupBox2.Controls.Add(Me.ComboBox1)
            Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
            Me.GroupBox2.Size = New System.Drawing.Size(639, 249)
            Me.GroupBox2.TabIndex = 5
            Me.GroupBox2.TabStop = False
            '
            'ComboBox1
            '
            Me.ComboBox1.FormattingEnabled = True
            Me.ComboBox1.Location = New System.Drawing.Point(103, 20)
            Me.ComboBox1.Size = New System.Drawing.Size(146, 20)
            Me.ComboBox1.TabIndex = 1
            '
            'TextBox1
            '
            Me.TextBox1.Location = New System.Drawing.Point(103, 59)
            Me.TextBox1.ReadOnly = True
            Me.TextBox1.ShortcutsEnabled = False
            Me.TextBox1.Size = New System.Drawing.Size(146, 21)
            Me.TextBox1.TabIndex = 2
            '
            'TextBox2
            '
            Me.TextBox2.Location = New System.Drawing.Point(103, 103)
            Me.TextBox2.ShortcutsEnabled = False
            Me.TextBox2.Size = New System.Drawing.Size(146, 21)
            Me.TextBox2.TabIndex = 3
            '
            'TextBox3
            '
            Me.TextBox3.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            Me.TextBox3.Font = New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.TextBox3.Location = New System.Drawing.Point(181, 184)
            Me.TextBox3.MaxLength = 50
            Me.TextBox3.Size = New System.Drawing.Size(437, 47)
            Me.TextBox3.TabIndex = 0
            '
            'Panel2
            '
            Me.Panel2.Controls.Add(Me.GroupBox1)
            Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
            Me.Panel2.Location = New System.Drawing.Point(0, 0)
            Me.Panel2.Size = New System.Drawing.Size(200, 249)
            Me.Panel2.TabIndex = 0
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.LinkLabel1)
            Me.GroupBox1.Controls.Add(Me.Label2)
            Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
            Me.GroupBox1.Size = New System.Drawing.Size(200, 249)
            Me.GroupBox1.TabIndex = 1
            Me.GroupBox1.TabStop = False
            '
            'LinkLabel1
            '
            Me.LinkLabel1.AutoSize = True
            Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
            Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.LinkLabel1.Location = New System.Drawing.Point(149, 225)
            Me.LinkLabel1.TabIndex = 2
            Me.LinkLabel1.TabStop = True
            Me.LinkLabel1.Text = Resources2.ResourceStrings.GetString(29836)
            '
            'Label2
            '
            Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            Me.Label2.BackColor = System.Drawing.Color.Transparent
            Me.Label2.Font = New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label2.Location = New System.Drawing.Point(26, 90)
            Me.Label2.Size = New System.Drawing.Size(152, 76)
            Me.Label2.Text = Resources2.ResourceStrings.GetString(3744)
            Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'Panel4
            '
            Me.Panel4.Controls.Add(Me.DataGridView1)
            Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel4.Location = New System.Drawing.Point(0, 249)
            Me.Panel4.Size = New System.Drawing.Size(840, 332)
            Me.Panel4.TabIndex = 18
            '
            'DataGridView1
            '
            Me.DataGridView1.AllowUserToAddRows = False
            Me.DataGridView1.AllowUserToDeleteRows = False
            Me.DataGridView1.AllowUserToResizeRows = False
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(210, 250, 250)
            Me.DataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1
            Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
            Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.DataGridView1.ColumnHeadersHeight = 25
            Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.DataGridView1.GridColor = System.Drawing.SystemColors.GradientActiveCaption
            Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
            Me.DataGridView1.MultiSelect = False
            Me.DataGridView1.ReadOnly = True
            Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
            Me.DataGridView1.RowTemplate.Height = 23
            Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            Me.DataGridView1.Size = New System.Drawing.Size(840, 332)
            Me.DataGridView1.TabIndex = 11
            '
            'BrowserForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
            Me.ClientSize = New System.Drawing.Size(840, 581)
            Me.Controls.Add(Me.Panel4)
            Me.Controls.Add(Me.Panel1)
            Me.Text = Resources2.ResourceStrings.GetString(856)
            AddHandler Me.Load, AddressOf Me.OnToggleChanged
            AddHandler Me.FormClosing, AddressOf Me.HandleFormClosing
            AddHandler Me.BackgroundWorker1.DoWork, AddressOf Me.OnWorkerDoWork
            AddHandler Me.BackgroundWorker1.RunWorkerCompleted, AddressOf Me.OnWorkerCompleted
            AddHandler Me.Timer1.Tick, AddressOf Me.RefreshCaption
            AddHandler Me.ComboBox1.SelectedIndexChanged, AddressOf Me.OnRecordChanged
            AddHandler Me.TextBox2.KeyPress, AddressOf Me.SuppressKeyPress
            AddHandler Me.TextBox3.KeyPress, AddressOf Me.HandleEnterKeyPress
            AddHandler Me.LinkLabel1.LinkClicked, AddressOf Me.HandleLinkClicked
            Me.Panel1.ResumeLayout(False)
            Me.Panel3.ResumeLayout(False)
            Me.GroupBox2.ResumeLayout(False)
            Me.GroupBox2.PerformLayout()
            Me.Panel2.ResumeLayout(False)
            Me.GroupBox1.ResumeLayout(False)
            Me.GroupBox1.PerformLayout()
            Me.Panel4.ResumeLayout(False)
            CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
