Namespace ImageButtonApp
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
			Me.Panel1 = New System.Windows.Forms.Panel()
			Me.PngButton1 = New Gadgets.FloatingImageButton()
			Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
			Me.Panel1.SuspendLayout()
			Me.SuspendLayout()
			'
			'Panel1
			'
			Me.Panel1.BackColor = System.Drawing.Color.Transparent
			Me.Panel1.Controls.Add(Me.PngButton1)
			Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
			Me.Panel1.Location = New System.Drawing.Point(0, 0)
			Me.Panel1.Name = Resources2.ResourceStrings.GetString(3824)
			Me.Panel1.Size = New System.Drawing.Size(338, 30)
			Me.Panel1.TabIndex = 86
			'
			'PngButton1
			'
			Me.PngButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.PngButton1.BackColor = System.Drawing.Color.Transparent
			Me.PngButton1.BackgroundImage = Resources.ResourceLoader.ResourceBitmap08()
			Me.PngButton1.ActiveImage = Resources.ResourceLoader.ResourceBitmap10()
			Me.PngButton1.Caption = ""
			Me.PngButton1.HoverImage = Resources.ResourceLoader.ResourceBitmap09()
			Me.PngButton1.Alpha = 255
			Me.PngButton1.TintColor = System.Drawing.Color.White
			Me.PngButton1.NormalImage = Resources.ResourceLoader.ResourceBitmap08()
			Me.PngButton1.Location = New System.Drawing.Point(295, 0)
			Me.PngButton1.Name = Resources2.ResourceStrings.GetString(13736)
			Me.PngButton1.Size = New System.Drawing.Size(43, 24)
			Me.PngButton1.TabIndex = 8
			Me.ToolTip1.SetToolTip(Me.PngButton1, Resources2.ResourceStrings.GetString(13760))
			'
			'MainForm
			'
			Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
			Me.ClientSize = New System.Drawing.Size(338, 279)
			Me.Controls.Add(Me.Panel1)
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = Resources2.ResourceStrings.GetString(13768)
			Me.ShowInTaskbar = False
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
			Me.Text = ""
			Me.Panel1.ResumeLayout(False)
			Me.ResumeLayout(False)

		End Sub

		Friend WithEvents Panel1 As System.Windows.Forms.Panel
		Friend WithEvents PngButton1 As Gadgets.FloatingImageButton
		Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	End Class
End Namespace
