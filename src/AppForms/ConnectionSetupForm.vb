' Lets the user enter connection settings, test them, and save them to an INI file under the
' application's startup folder. Load fills the five boxes from that file, decrypting the fourth
' box's value. The test button configures the shared buffer's SQL link from the trimmed boxes and
' runs a background worker to open it. The completion handler saves only when that open succeeded.
' The save button configures and saves without testing. The connected field carries the test
' result from the worker thread to the completion handler.
Imports App.Dialogs
Imports App.Ini
Imports App.Sales.Connections
Imports AppStorage
Imports Resources2


Namespace AppForms
Friend Class ConnectionSetupForm

    ''' <summary>
    ''' Reset to False before each test, so a failed or thrown open never reads as a leftover
    ''' success.
    ''' </summary>
    Private connected As Boolean

    Private Sub ConnectionSetupForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.BorderMode = System.Windows.Forms.FormBorderStyle.FixedSingle
        ' Each box reads the same file, section and key that SaveSettings writes, and becomes
        ' empty when the key is absent.
        TextBox1.Text = IniFile.ReadValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17560), "")
        TextBox2.Text = IniFile.ReadValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17568), "")
        TextBox3.Text = IniFile.ReadValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17580), "")
        TextBox5.Text = IniFile.ReadValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17600), "")
        ' Decryption uses the same key string that SaveSettings passes to Encrypt, so changing
        ' either one stops saved values from reading back.
        TextBox4.Text = LocalStorage.Decrypt(IniFile.ReadValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17620), ""), ResourceStrings.GetString(17632))

    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread, so the result goes into a field that RunWorkerCompleted reads
        ' back on the UI thread.
        ' The SQL Server link configured from the boxes is the one tested; TryOpen would open the
        ' link of the buffer's MySQL mode instead.
        connected = CType(LocalStorage.PrimaryBuffer, DatabaseConnector).SqlLink.TryOpenConnection()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Settings are written only after a successful open, so a failed test leaves the file
        ' unchanged. If the write fails, SaveSettings has already shown the error and no success
        ' dialog follows.
        If connected Then
            If Not SaveSettings() Then
                Return
            End If
            Me.Focus()
            Dim successDialog As New DraggableForm(ResourceStrings.GetString(17644), ResourceStrings.GetString(3560))
            successDialog.ShowDialog()
        Else
            Me.Focus()
            Dim failureDialog As New DraggableForm(ResourceStrings.GetString(17664), ResourceStrings.GetString(3560))
            ' Only the failure dialog is forced on top.
            failureDialog.TopMost = True
            failureDialog.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Writes the trimmed values to the same file, section and keys that Load reads. A write
    ''' error is shown and False returned, so the caller shows no success.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Try
            IniFile.WriteValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17560), Trim(TextBox1.Text))
            IniFile.WriteValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17568), Trim(TextBox2.Text))
            IniFile.WriteValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17580), Trim(TextBox3.Text))
            IniFile.WriteValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17600), Trim(TextBox5.Text))
            IniFile.WriteValue(Application.StartupPath & ResourceStrings.GetString(17020), ResourceStrings.GetString(17544), ResourceStrings.GetString(17620), LocalStorage.Encrypt(Trim(TextBox4.Text), ResourceStrings.GetString(17632)))
        Catch ex As Exception
            Dim errorDialog As New DraggableForm(ex.Message, ResourceStrings.GetString(3560))
            errorDialog.ShowDialog()
            Return False
        End Try
        Return True
    End Function

    Private Sub CommandLink1_Click(sender As Object, e As EventArgs) Handles CommandLink1.Click
        ' Invalid input or a test already running both return before the link is touched, so a
        ' second click cannot reconfigure the link while the worker is opening it.
        If Not validator1.Validate() Then
            Return
        End If
        If BackgroundWorker1.IsBusy Then
            Return
        End If
        connected = False
        ' Any existing connection is closed first, ignoring errors, so the link is reconfigured
        ' from a closed state even when nothing was open.
        Try
            CType(LocalStorage.PrimaryBuffer, DatabaseConnector).SqlLink.TryCloseConnection()
        Catch ex As Exception
        End Try
        ' TextBox5 is passed third and TextBox3 fourth, unlike the order the INI keys are written.
        ' Keep this order in step with ConfigureConnection's parameters.
        CType(LocalStorage.PrimaryBuffer, DatabaseConnector).SqlLink.ConfigureConnection(Trim(TextBox1.Text), Trim(TextBox2.Text), Trim(TextBox5.Text), Trim(TextBox3.Text), Trim(TextBox4.Text))
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub CommandLink2_Click(sender As Object, e As EventArgs) Handles CommandLink2.Click
        If Not validator1.Validate() Then
            Return
        End If
        ' Unlike the test button, this neither closes the current connection nor tests the new
        ' one. The link keeps the new settings even if saving then fails.
        CType(LocalStorage.PrimaryBuffer, DatabaseConnector).SqlLink.ConfigureConnection(Trim(TextBox1.Text), Trim(TextBox2.Text), Trim(TextBox5.Text), Trim(TextBox3.Text), Trim(TextBox4.Text))
        If Not SaveSettings() Then
            Return
        End If
        Dim savedDialog As New DraggableForm(ResourceStrings.GetString(17684), ResourceStrings.GetString(3560))
        savedDialog.ShowDialog()
    End Sub

End Class
End Namespace
