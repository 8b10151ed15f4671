Imports AppStorage

Namespace ReceiptCollection
''' <summary>
''' Takes the collect and to-pay amounts handed in for one record. They go back to the caller in
''' LocalStorage.ElapsedDays and LocalStorage.Weight; any close but the confirm button gives No.
''' </summary>
Partial Friend Class PaymentEntryForm

    Public Sub New(ByVal record As Settlement.SettlementRecord)
        InitializeComponent()
        ' The window title shows the record's DanHao, and both boxes start with the record's
        ' current amounts.
        Me.Text = record.DanHao
        Me.TextBox1.Text = CStr(record.DaiShouJinE)
        Me.TextBox2.Text = CStr(record.DaoFuJinE)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter moves from the first box to the second. Handled keeps the Enter character out of
        ' the box.
        If e.KeyChar = ChrW(13) Then
            e.Handled = True
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress
        If e.KeyChar = ChrW(13) Then
            e.Handled = True
            ' Enter in the second box confirms, running the same code as clicking Button1.
            Button1.PerformClick()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Val reads only the leading number and gives 0 when there is none: "12.5abc" becomes
        ' 12.5, and "" becomes 0.
        LocalStorage.ElapsedDays = Val(TextBox1.Text)
        LocalStorage.Weight = Val(TextBox2.Text)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        DialogResult = System.Windows.Forms.DialogResult.No
        Close()
    End Sub

    Private Sub PaymentEntryForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Any close not made through Button1, including the title-bar close, reports No to the
        ' caller of ShowDialog.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            DialogResult = System.Windows.Forms.DialogResult.No
        End If
    End Sub
End Class
End Namespace
