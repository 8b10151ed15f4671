Namespace WelcomeDialogs
    ''' <summary>
    ''' The about box: the program's name and version, and OK.
    ''' </summary>
    Friend Class WelcomeDialog
        Inherits System.Windows.Forms.Form

        Friend WithEvents Label1 As New Label()
        Friend WithEvents Button1 As New Button()

        Public Sub New()
            Me.ClientSize = New Size(320, 120)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = FormStartPosition.CenterParent
            Label1.SetBounds(12, 12, 296, 60)
            ' Both values are read through Application from the assembly's product and version
            ' attributes, so this text follows the build with no edit here.
            Label1.Text = Application.ProductName & " " & Application.ProductVersion
            Button1.SetBounds(233, 84, 75, 25)
            Button1.Text = "OK"
            ' With DialogResult set, a click closes a modal ShowDialog and returns OK.
            ' AcceptButton makes Enter do the same.
            Button1.DialogResult = DialogResult.OK
            Me.AcceptButton = Button1
            Me.Controls.AddRange(New Control() {Label1, Button1})
        End Sub
    End Class
End Namespace
