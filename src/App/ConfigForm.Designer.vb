Namespace App
Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me._resourceHandle = New System.ComponentModel.Container()
        Me._backgroundLoader = New System.ComponentModel.BackgroundWorker()
        Me._refreshWorker = New System.ComponentModel.BackgroundWorker()
        Me._rowContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._resourceHandle)
        Me._deleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._gridContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._resourceHandle)
        Me._hintToolTip = New System.Windows.Forms.ToolTip(Me._resourceHandle)
        Me.Timer1 = New System.Windows.Forms.Timer(Me._resourceHandle)
        Me.MyPanel1 = New Layout2.DoubleBufferedPanel()
        Me.MyPanel3 = New Layout2.DoubleBufferedPanel()
        Me._optionsGroupBox = New System.Windows.Forms.GroupBox()
        Me._typeComboBox = New System.Windows.Forms.ComboBox()
        Me._nameTextBox = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New Widgets3.PromptTextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me._titleLabel = New System.Windows.Forms.Label()
        Me._folderLabel = New System.Windows.Forms.Label()
        Me._dateLabel = New System.Windows.Forms.Label()
        Me._sizeLabel = New System.Windows.Forms.Label()
        Me._typeLabel = New System.Windows.Forms.Label()
        Me._nameLabel = New System.Windows.Forms.Label()
        Me.MyPanel2 = New Layout2.DoubleBufferedPanel()
        Me._resultsGroupBox = New System.Windows.Forms.GroupBox()
        Me._helpLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MtSplitter1 = New SplitterControls.ThreeDSplitter()
        Me.MyPanel4 = New Layout2.DoubleBufferedPanel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me._rowContextMenu.SuspendLayout()
        Me.MyPanel1.SuspendLayout()
        Me.MyPanel3.SuspendLayout()
        Me._optionsGroupBox.SuspendLayout()
        Me.MyPanel2.SuspendLayout()
        Me._resultsGroupBox.SuspendLayout()
        Me.MyPanel4.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_rowContextMenu
        '
        Me._rowContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._deleteMenuItem})
        Me._rowContextMenu.Size = New System.Drawing.Size(101, 26)
        Me._deleteMenuItem.Size = New System.Drawing.Size(100, 22)
        Me._deleteMenuItem.Text = Resources2.ResourceStrings.GetString(19030)
        Me._gridContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'MyPanel1
        '
        Me.MyPanel1.Controls.Add(Me.MyPanel3)
        Me.MyPanel1.Controls.Add(Me.MyPanel2)
        Me.MyPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyPanel1.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel1.Size = New System.Drawing.Size(840, 249)
        Me.MyPanel1.TabIndex = 14
        '
        'MyPanel3
        '
        Me.MyPanel3.Controls.Add(Me._optionsGroupBox)
        Me.MyPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPanel3.Location = New System.Drawing.Point(201, 0)
        Me.MyPanel3.Size = New System.Drawing.Size(639, 249)
        Me.MyPanel3.TabIndex = 2
        '
        '_optionsGroupBox
        '
        Me._optionsGroupBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBox5, Me.CheckBox4, Me.CheckBox2, Me.CheckBox3, Me.TextBox3, Me._nameLabel, Me.TextBox2, Me._typeLabel, Me.TextBox4, Me._sizeLabel, Me.ComboBox2, Me._dateLabel, Me._nameTextBox, Me._folderLabel, Me._typeComboBox, Me._titleLabel})
        Me._optionsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me._optionsGroupBox.Location = New System.Drawing.Point(0, 0)
        Me._optionsGroupBox.Size = New System.Drawing.Size(639, 249)
        Me._optionsGroupBox.TabIndex = 5
        Me._optionsGroupBox.TabStop = False
        '
        '_titleLabel
        '
        Me._titleLabel.AutoSize = True
        Me._titleLabel.BackColor = System.Drawing.Color.Transparent
        Me._titleLabel.ForeColor = System.Drawing.Color.Blue
        Me._titleLabel.Location = New System.Drawing.Point(20, 24)
        Me._titleLabel.Text = Resources2.ResourceStrings.GetString(5508)
        '
        '_typeComboBox
        '
        Me._typeComboBox.ContextMenuStrip = Me._gridContextMenu
        Me._typeComboBox.FormattingEnabled = True
        Me._typeComboBox.Location = New System.Drawing.Point(103, 20)
        Me._typeComboBox.Size = New System.Drawing.Size(146, 20)
        Me._typeComboBox.TabIndex = 1
        '
        '_folderLabel
        '
        Me._folderLabel.AutoSize = True
        Me._folderLabel.BackColor = System.Drawing.Color.Transparent
        Me._folderLabel.Location = New System.Drawing.Point(20, 63)
        Me._folderLabel.Text = Resources2.ResourceStrings.GetString(5494)
        '
        '_nameTextBox
        '
        Me._nameTextBox.Location = New System.Drawing.Point(103, 59)
        Me._nameTextBox.ReadOnly = True
        Me._nameTextBox.ShortcutsEnabled = False
        Me._nameTextBox.Size = New System.Drawing.Size(146, 21)
        Me._nameTextBox.TabIndex = 2
        '
        '_dateLabel
        '
        Me._dateLabel.AutoSize = True
        Me._dateLabel.BackColor = System.Drawing.Color.Transparent
        Me._dateLabel.ForeColor = System.Drawing.Color.Blue
        Me._dateLabel.Location = New System.Drawing.Point(20, 107)
        Me._dateLabel.Text = Resources2.ResourceStrings.GetString(5446)
        '
        'ComboBox2
        '
        Me.ComboBox2.ContextMenuStrip = Me._gridContextMenu
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(103, 103)
        Me.ComboBox2.Size = New System.Drawing.Size(146, 20)
        Me.ComboBox2.TabIndex = 3
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox4.Location = New System.Drawing.Point(259, 106)
        Me.CheckBox4.TabIndex = 6
        Me.CheckBox4.UseVisualStyleBackColor = False
        '
        '_sizeLabel
        '
        Me._sizeLabel.AutoSize = True
        Me._sizeLabel.BackColor = System.Drawing.Color.Transparent
        Me._sizeLabel.Location = New System.Drawing.Point(20, 147)
        Me._sizeLabel.Text = Resources2.ResourceStrings.GetString(5430)
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(103, 143)
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.ShortcutsEnabled = False
        Me.TextBox4.Size = New System.Drawing.Size(146, 21)
        Me.TextBox4.TabIndex = 4
        '
        '_typeLabel
        '
        Me._typeLabel.AutoSize = True
        Me._typeLabel.BackColor = System.Drawing.Color.Transparent
        Me._typeLabel.Location = New System.Drawing.Point(259, 147)
        Me._typeLabel.Text = Resources2.ResourceStrings.GetString(29762)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(324, 143)
        Me.TextBox2.ShortcutsEnabled = False
        Me.TextBox2.Size = New System.Drawing.Size(101, 21)
        Me.TextBox2.TabIndex = 8
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox3.Location = New System.Drawing.Point(436, 145)
        Me.CheckBox3.TabIndex = 5
        Me.CheckBox3.Text = Resources2.ResourceStrings.GetString(29510)
        Me._hintToolTip.SetToolTip(Me.CheckBox3, Resources2.ResourceStrings.GetString(29522))
        Me.CheckBox3.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Location = New System.Drawing.Point(436, 106)
        Me.CheckBox2.TabIndex = 7
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox5.Location = New System.Drawing.Point(436, 63)
        Me.CheckBox5.TabIndex = 9
        Me.CheckBox5.UseVisualStyleBackColor = False
        '
        '_nameLabel
        '
        Me._nameLabel.BackColor = System.Drawing.Color.Transparent
        Me._nameLabel.Font = New System.Drawing.Font(Resources2.ResourceStrings.GetString(10446), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me._nameLabel.Location = New System.Drawing.Point(3, 186)
        Me._nameLabel.Size = New System.Drawing.Size(179, 45)
        Me._nameLabel.Text = Resources2.ResourceStrings.GetString(29726)
        Me._nameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'MyPanel2
        '
        Me.MyPanel2.Controls.Add(Me._resultsGroupBox)
        Me.MyPanel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.MyPanel2.Location = New System.Drawing.Point(0, 0)
        Me.MyPanel2.Size = New System.Drawing.Size(200, 249)
        Me.MyPanel2.TabIndex = 0
        '
        '_resultsGroupBox
        '
        Me._resultsGroupBox.Controls.Add(Me._helpLinkLabel)
        Me._resultsGroupBox.Controls.Add(Me.Label2)
        Me._resultsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me._resultsGroupBox.Location = New System.Drawing.Point(0, 0)
        Me._resultsGroupBox.Size = New System.Drawing.Size(200, 249)
        Me._resultsGroupBox.TabIndex = 1
        Me._resultsGroupBox.TabStop = False
        '
        '_helpLinkLabel
        '
        Me._helpLinkLabel.AutoSize = True
        Me._helpLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me._helpLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._helpLinkLabel.Location = New System.Drawing.Point(149, 225)
        Me._helpLinkLabel.TabIndex = 2
        Me._helpLinkLabel.TabStop = True
        Me._helpLinkLabel.Text = Resources2.ResourceStrings.GetString(29836)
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
        'MtSplitter1
        '
        Me.MtSplitter1.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.MtSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MtSplitter1.Enabled = False
        Me.MtSplitter1.Location = New System.Drawing.Point(0, 249)
        Me.MtSplitter1.Size = New System.Drawing.Size(840, 4)
        Me.MtSplitter1.TabStop = False
        '
        'MyPanel4
        '
        Me.MyPanel4.Controls.Add(Me.DataGridView1)
        Me.MyPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyPanel4.Location = New System.Drawing.Point(0, 253)
        Me.MyPanel4.Size = New System.Drawing.Size(840, 328)
        Me.MyPanel4.TabIndex = 18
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
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridView1.ColumnHeadersHeight = 25
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ContextMenuStrip = Me._rowContextMenu
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(840, 328)
        Me.DataGridView1.TabIndex = 11
        '
        'ConfigForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(252, 252, 252)
        Me.ClientSize = New System.Drawing.Size(840, 581)
        Me.Controls.Add(Me.MyPanel4)
        Me.Controls.Add(Me.MtSplitter1)
        Me.Controls.Add(Me.MyPanel1)
        Me.Text = Resources2.ResourceStrings.GetString(914)
        AddHandler Me.Load, AddressOf Me.HandleFormLoad
        AddHandler Me.FormClosing, AddressOf Me.HandleFormClosing
        AddHandler Me._backgroundLoader.DoWork, AddressOf Me.OnFetchWorkerDoWork
        AddHandler Me._backgroundLoader.RunWorkerCompleted, AddressOf Me.OnFetchWorkerCompleted
        AddHandler Me._refreshWorker.DoWork, AddressOf Me.OnSaveWorkerDoWork
        AddHandler Me._refreshWorker.RunWorkerCompleted, AddressOf Me.OnSaveWorkerCompleted
        AddHandler Me._typeComboBox.DropDown, AddressOf Me.OnSearchRequested
        AddHandler Me._typeComboBox.KeyPress, AddressOf Me.OnKeyPressFilter
        AddHandler Me._typeComboBox.SelectedIndexChanged, AddressOf Me.OnValidateInput
        AddHandler Me.ComboBox2.DropDown, AddressOf Me.OnSaveClick
        AddHandler Me.ComboBox2.SelectedIndexChanged, AddressOf Me.CommitEntry
        AddHandler Me.Timer1.Tick, AddressOf Me.HandleAboutClick
        AddHandler Me.TextBox2.KeyPress, AddressOf Me.ValidateKeyPress
        AddHandler Me.TextBox3.KeyPress, AddressOf Me.ProcessKeyInput
        AddHandler Me._helpLinkLabel.LinkClicked, AddressOf Me.OnLinkClicked
        AddHandler Me.CheckBox2.CheckedChanged, AddressOf Me.UpdateControlStates
        AddHandler Me.CheckBox3.CheckedChanged, AddressOf Me.RefreshButtonStates
        AddHandler Me._deleteMenuItem.Click, AddressOf Me.OnDeleteMenuItemClick
        Me._rowContextMenu.ResumeLayout(False)
        Me.MyPanel1.ResumeLayout(False)
        Me.MyPanel3.ResumeLayout(False)
        Me._optionsGroupBox.ResumeLayout(False)
        Me._optionsGroupBox.PerformLayout()
        Me.MyPanel2.ResumeLayout(False)
        Me._resultsGroupBox.ResumeLayout(False)
        Me._resultsGroupBox.PerformLayout()
        Me.MyPanel4.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
