Namespace Reporting
Partial Class DataGridHostControl
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        _components = New System.ComponentModel.Container
        Dim componentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataGridHostControl))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me._components)
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.ColumnLabel = New System.Windows.Forms.Label()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.SearchLabel = New System.Windows.Forms.Label()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.FileLabel = New System.Windows.Forms.Label()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ButtonPanel = New System.Windows.Forms.Panel()
        Me.ProgressPanel = New System.Windows.Forms.Panel()
        Me.LoadingIndicator = New ProgressControls.ProgressIndicator()
        Me.DataGrid = New System.Windows.Forms.DataGridView()
        Me.MainWorker = New System.ComponentModel.BackgroundWorker()
        Me.ButtonToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.StatusTimer = New System.Windows.Forms.Timer(Me._components)
        Me.DataWorker = New System.ComponentModel.BackgroundWorker()
        Me.HeaderPanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.ProgressPanel.SuspendLayout()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(568, 29)
        Me.HeaderPanel.TabIndex = 1
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoEllipsis = True
        Me.TitleLabel.BackColor = System.Drawing.Color.Transparent
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(242, 29)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContentPanel
        '
        Me.ContentPanel.Controls.Add(Me.StatusLabel)
        Me.ContentPanel.Controls.Add(Me.FooterPanel)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ContentPanel.Location = New System.Drawing.Point(0, 283)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(568, 40)
        Me.ContentPanel.TabIndex = 0
        '
        'StatusLabel
        '
        Me.StatusLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusLabel.BackColor = System.Drawing.Color.Transparent
        Me.StatusLabel.Location = New System.Drawing.Point(3, 16)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(97, 20)
        Me.StatusLabel.TabIndex = 0
        Me.StatusLabel.Text = "Ready"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FooterPanel
        '
        Me.FooterPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FooterPanel.BackColor = System.Drawing.Color.Transparent
        Me.FooterPanel.Controls.Add(Me.RefreshButton)
        Me.FooterPanel.Controls.Add(Me.CountLabel)
        Me.FooterPanel.Controls.Add(Me.ExportButton)
        Me.FooterPanel.Controls.Add(Me.ColumnLabel)
        Me.FooterPanel.Controls.Add(Me.ClearButton)
        Me.FooterPanel.Controls.Add(Me.SearchLabel)
        Me.FooterPanel.Controls.Add(Me.LoadButton)
        Me.FooterPanel.Controls.Add(Me.FileLabel)
        Me.FooterPanel.Controls.Add(Me.SaveButton)
        Me.FooterPanel.Controls.Add(Me.HintLabel)
        Me.FooterPanel.Controls.Add(Me.CancelButton)
        Me.FooterPanel.Location = New System.Drawing.Point(286, 16)
        Me.FooterPanel.Name = "FooterPanel"
        Me.FooterPanel.Size = New System.Drawing.Size(278, 20)
        Me.FooterPanel.TabIndex = 1
        '
        'RefreshButton
        '
        Me.RefreshButton.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
        Me.RefreshButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.RefreshButton.Enabled = False
        Me.RefreshButton.ImageKey = "sm31.ico"
        Me.RefreshButton.ImageList = Me.ButtonImages
        Me.RefreshButton.Location = New System.Drawing.Point(5, 0)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(25, 20)
        Me.RefreshButton.TabIndex = 1
        Me.ButtonToolTip.SetToolTip(Me.RefreshButton, "Refresh")
        Me.RefreshButton.UseVisualStyleBackColor = False
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageStream = CType(componentResourceManager.GetObject("q3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImages.Images.SetKeyName(0, "sm31.ico")
        Me.ButtonImages.Images.SetKeyName(1, "ry1.png")
        Me.ButtonImages.Images.SetKeyName(2, "ry0.png")
        Me.ButtonImages.Images.SetKeyName(3, "image3.png")
        Me.ButtonImages.Images.SetKeyName(4, "image4.png")
        Me.ButtonImages.Images.SetKeyName(5, "image5.png")
        '
        'CountLabel
        '
        Me.CountLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.CountLabel.Location = New System.Drawing.Point(30, 0)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(2, 20)
        Me.CountLabel.TabIndex = 9
        Me.CountLabel.Text = "CountLabel"
        '
        'ExportButton
        '
        Me.ExportButton.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
        Me.ExportButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.ExportButton.Enabled = False
        Me.ExportButton.ImageKey = "ry0.png"
        Me.ExportButton.ImageList = Me.ButtonImages
        Me.ExportButton.Location = New System.Drawing.Point(32, 0)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Size = New System.Drawing.Size(25, 20)
        Me.ExportButton.TabIndex = 2
        Me.ButtonToolTip.SetToolTip(Me.ExportButton, "Export")
        Me.ExportButton.UseVisualStyleBackColor = False
        '
        'ColumnLabel
        '
        Me.ColumnLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.ColumnLabel.Location = New System.Drawing.Point(57, 0)
        Me.ColumnLabel.Name = "ColumnLabel"
        Me.ColumnLabel.Size = New System.Drawing.Size(2, 20)
        Me.ColumnLabel.TabIndex = 7
        Me.ColumnLabel.Text = "ColumnLabel"
        '
        'ClearButton
        '
        Me.ClearButton.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
        Me.ClearButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.ClearButton.Enabled = False
        Me.ClearButton.ImageKey = "ry1.png"
        Me.ClearButton.ImageList = Me.ButtonImages
        Me.ClearButton.Location = New System.Drawing.Point(59, 0)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(25, 20)
        Me.ClearButton.TabIndex = 3
        Me.ButtonToolTip.SetToolTip(Me.ClearButton, "Clear")
        Me.ClearButton.UseVisualStyleBackColor = False
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoEllipsis = True
        Me.SearchLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.SearchLabel.Location = New System.Drawing.Point(84, 0)
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(115, 20)
        Me.SearchLabel.TabIndex = 4
        Me.SearchLabel.Text = "Search"
        Me.SearchLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LoadButton
        '
        Me.LoadButton.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
        Me.LoadButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.LoadButton.Enabled = False
        Me.LoadButton.ImageKey = "image4.png"
        Me.LoadButton.ImageList = Me.ButtonImages
        Me.LoadButton.Location = New System.Drawing.Point(199, 0)
        Me.LoadButton.Name = "LoadButton"
        Me.LoadButton.Size = New System.Drawing.Size(25, 20)
        Me.LoadButton.TabIndex = 4
        Me.ButtonToolTip.SetToolTip(Me.LoadButton, "Load")
        Me.LoadButton.UseVisualStyleBackColor = False
        '
        'FileLabel
        '
        Me.FileLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.FileLabel.Location = New System.Drawing.Point(224, 0)
        Me.FileLabel.Name = "FileLabel"
        Me.FileLabel.Size = New System.Drawing.Size(2, 20)
        Me.FileLabel.TabIndex = 3
        Me.FileLabel.Text = "FileLabel"
        '
        'SaveButton
        '
        Me.SaveButton.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
        Me.SaveButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.SaveButton.Enabled = False
        Me.SaveButton.ImageKey = "image5.png"
        Me.SaveButton.ImageList = Me.ButtonImages
        Me.SaveButton.Location = New System.Drawing.Point(226, 0)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(25, 20)
        Me.SaveButton.TabIndex = 5
        Me.ButtonToolTip.SetToolTip(Me.SaveButton, "Save")
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'HintLabel
        '
        Me.HintLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.HintLabel.Location = New System.Drawing.Point(251, 0)
        Me.HintLabel.Name = "HintLabel"
        Me.HintLabel.Size = New System.Drawing.Size(2, 20)
        Me.HintLabel.TabIndex = 1
        Me.HintLabel.Text = "HintLabel"
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
        Me.CancelButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.CancelButton.Enabled = False
        Me.CancelButton.ImageKey = "image3.png"
        Me.CancelButton.ImageList = Me.ButtonImages
        Me.CancelButton.Location = New System.Drawing.Point(253, 0)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(25, 20)
        Me.CancelButton.TabIndex = 6
        Me.ButtonToolTip.SetToolTip(Me.CancelButton, "Cancel")
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'ButtonPanel
        '
        Me.ButtonPanel.Controls.Add(Me.ProgressPanel)
        Me.ButtonPanel.Controls.Add(Me.DataGrid)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonPanel.Location = New System.Drawing.Point(0, 29)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.Size = New System.Drawing.Size(568, 254)
        Me.ButtonPanel.TabIndex = 3
        '
        'ProgressPanel
        '
        Me.ProgressPanel.Controls.Add(Me.LoadingIndicator)
        Me.ProgressPanel.Location = New System.Drawing.Point(176, 77)
        Me.ProgressPanel.Name = "ProgressPanel"
        Me.ProgressPanel.Size = New System.Drawing.Size(222, 85)
        Me.ProgressPanel.TabIndex = 8
        Me.ProgressPanel.Visible = False
        '
        'LoadingIndicator
        '
        Me.LoadingIndicator.AnimationSpeed = 70
        Me.LoadingIndicator.BackColor = System.Drawing.Color.Transparent
        Me.LoadingIndicator.CircleColor = System.Drawing.Color.FromArgb(255, 128, 0)
        Me.LoadingIndicator.CircleSize = 0.6!
        Me.LoadingIndicator.Location = New System.Drawing.Point(79, 7)
        Me.LoadingIndicator.Name = "LoadingIndicator"
        Me.LoadingIndicator.NumberOfCircles = 11
        Me.LoadingIndicator.NumberOfVisibleCircles = 10
        Me.LoadingIndicator.Percentage = 0!
        Me.LoadingIndicator.ShowText = True
        Me.LoadingIndicator.Size = New System.Drawing.Size(70, 70)
        Me.LoadingIndicator.TabIndex = 9
        Me.LoadingIndicator.Text = "Loading"
        Me.LoadingIndicator.TextDisplay = ProgressControls.TextDisplayModes.Text
        '
        'DataGrid
        '
        Me.DataGrid.AllowUserToAddRows = False
        Me.DataGrid.AllowUserToDeleteRows = False
        Me.DataGrid.AllowUserToResizeColumns = False
        Me.DataGrid.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(235, 232, 255)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(60, 178, 113)
        Me.DataGrid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGrid.BackgroundColor = System.Drawing.Color.White
        Me.DataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.DataGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(235, 232, 255)
        DataGridViewCellStyle2.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(60, 178, 113)
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGrid.ColumnHeadersHeight = 30
        Me.DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(60, 178, 113)
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid.EnableHeadersVisualStyles = False
        Me.DataGrid.GridColor = System.Drawing.Color.FromArgb(145, 205, 235)
        Me.DataGrid.Location = New System.Drawing.Point(0, 0)
        Me.DataGrid.MultiSelect = False
        Me.DataGrid.Name = "DataGrid"
        Me.DataGrid.ReadOnly = True
        Me.DataGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(235, 232, 255)
        DataGridViewCellStyle4.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(60, 178, 113)
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGrid.RowHeadersWidth = 60
        Me.DataGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGrid.RowTemplate.Height = 23
        Me.DataGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid.Size = New System.Drawing.Size(568, 254)
        Me.DataGrid.TabIndex = 7
        '
        'StatusTimer
        '
        Me.StatusTimer.Interval = 1000
        '
        'DataGridHostControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.DoubleBuffered = True
        Me.Name = "DataGridHostControl"
        Me.Size = New System.Drawing.Size(568, 323)
        Me.HeaderPanel.ResumeLayout(False)
        Me.ContentPanel.ResumeLayout(False)
        Me.FooterPanel.ResumeLayout(False)
        Me.ButtonPanel.ResumeLayout(False)
        Me.ProgressPanel.ResumeLayout(False)
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private _components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents ButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents ColumnLabel As System.Windows.Forms.Label
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents SearchLabel As System.Windows.Forms.Label
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents FileLabel As System.Windows.Forms.Label
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents ProgressPanel As System.Windows.Forms.Panel
    Friend WithEvents LoadingIndicator As ProgressControls.ProgressIndicator
    Friend WithEvents DataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents MainWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer
    Friend WithEvents DataWorker As System.ComponentModel.BackgroundWorker

End Class
End Namespace
