Imports Itboy.Components
Imports App.Ini
Imports AppStorage
Imports Resources2
Namespace ay
Partial Friend Class ValidationForm


    Private Sub 加密码_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.BorderMode = System.Windows.Forms.FormBorderStyle.FixedSingle
        ' Fills the box from IniFile.fcq, using the same path and key arguments that CommandLink1
        ' saves with, an empty default, and LocalStorage.NormalizeText.
        MyTextBox2.Text = LocalStorage.NormalizeText(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(17020), ResourceStrings.zuo(13074), ResourceStrings.zuo(17046), ""))
    End Sub
    Private Sub CommandLink2_Click(sender As Object, e As EventArgs) Handles CommandLink2.Click
        ' Closes without writing anything.
        Me.Close()

    End Sub

    Private Sub CommandLink1_Click(sender As Object, e As EventArgs) Handles CommandLink1.Click
        ' Writing and closing happen only when validator1 passes and the trimmed text is not
        ' blank; otherwise the form stays open and nothing is stored.
        If validator1.Validate Then
            If MyTextBox2.Text.Trim() <> "" Then
                ' The trimmed text goes to the same path and keys that Load reads.
                IniFile.fcr(Application.StartupPath & ResourceStrings.zuo(17020), ResourceStrings.zuo(13074), ResourceStrings.zuo(17046), MyTextBox2.Text.Trim())

                Me.Close()
            End If
        End If
    End Sub
End Class
End Namespace
