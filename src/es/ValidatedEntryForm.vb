Namespace es
    ''' <summary>
    ''' Asks for a name and leaves it in LocalStorage.ProductText; OK keeps the trimmed text,
    ''' Cancel or closing leaves it empty.
    ''' </summary>
    Friend Class ValidatedEntryForm
        Inherits System.Windows.Forms.Form

        Friend WithEvents TextBox1 As New TextBox()
        Friend WithEvents Button1 As New Button()
        Friend WithEvents Button2 As New Button()

        ''' <summary>
        ''' Enter acts as OK and Escape as Cancel, because AcceptButton and CancelButton are set.
        ''' When the form is shown with ShowDialog, the DialogResult set on each button closes it.
        ''' </summary>
        Public Sub New()
            Me.ClientSize = New Size(300, 80)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = Resources2.ResourceStrings.GetString(52612)
            TextBox1.SetBounds(12, 12, 276, 21)
            Button1.SetBounds(132, 45, 75, 25)
            Button1.Text = "OK"
            Button1.DialogResult = DialogResult.OK
            Button2.SetBounds(213, 45, 75, 25)
            Button2.Text = "Cancel"
            Button2.DialogResult = DialogResult.Cancel
            Me.AcceptButton = Button1
            Me.CancelButton = Button2
            Me.Controls.AddRange(New Control() {TextBox1, Button1, Button2})
        End Sub

        ''' <summary>
        ''' This runs on every close, so ProductText is always overwritten and an earlier value
        ''' never survives a Cancel. Closing from the title bar also gives Cancel. FormClosed fires
        ''' before ShowDialog returns, so the caller can read the text straight after the call.
        ''' </summary>
        Private Sub ValidatedEntryForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            AppStorage.LocalStorage.ProductText = If(Me.DialogResult = DialogResult.OK, TextBox1.Text.Trim(), "")
        End Sub
    End Class
End Namespace
