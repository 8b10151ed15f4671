Namespace ImageButtons
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class ImageButton
        Inherits System.Windows.Forms.UserControl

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
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Panel2 = New System.Windows.Forms.Panel()
            Me.SuspendLayout()
            '
            'Label1
            '
            Me.Label1.AutoEllipsis = True
            Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
            Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Label1.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(3840), 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label1.Location = New System.Drawing.Point(47, 0)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(145, 52)
            Me.Label1.TabIndex = 3
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Panel2
            '
            Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
            Me.Panel2.Cursor = System.Windows.Forms.Cursors.Hand
            Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
            Me.Panel2.Location = New System.Drawing.Point(0, 0)
            Me.Panel2.Name = Resources2.ResourceStrings.zuo(16242)
            Me.Panel2.Size = New System.Drawing.Size(47, 52)
            Me.Panel2.TabIndex = 2
            '
            'ImageButton
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.BackColor = System.Drawing.Color.Transparent
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.Panel2)
            Me.DoubleBuffered = True
            Me.Font = New System.Drawing.Font(Resources2.ResourceStrings.zuo(10446), 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Name = Resources2.ResourceStrings.zuo(19246)
            Me.Size = New System.Drawing.Size(192, 52)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
    End Class
End Namespace
