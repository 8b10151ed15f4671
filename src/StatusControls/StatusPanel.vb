Namespace StatusControls
    Friend Class StatusPanel
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' The only child control; its text decides the panel's size through WriteLabelText.
        ''' </summary>
        Private _label As New Label()

        Public Sub New()
            Me.BackColor = Color.FromArgb(255, 255, 225)
            Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.Padding = New Padding(6)
            _label.AutoSize = True
            _label.Location = New Point(6, 6)
            Me.Controls.Add(_label)
        End Sub

        Public Property WriteLabelText() As String
            Get
                Return _label.Text
            End Get
            Set(ByVal value As String)
                _label.Text = value
                ' Adds 14 to the label's preferred size: 6 px on each side, matching the label's
                ' 6,6 location, plus room for the single border. A label of 100 x 13 gives a 114 x
                ' 27 panel.
                Me.Size = New Size(_label.PreferredWidth + 14, _label.PreferredHeight + 14)
            End Set
        End Property

    End Class
End Namespace
