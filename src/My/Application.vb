Namespace My
    ' The start: the login window opens first. The program keeps running while any form is
    ' open, so it goes on after the login closes itself behind the main window, and ends when
    ' the login is closed without logging in or the main window closes.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.ShutdownStyle = ApplicationServices.ShutdownMode.AfterAllFormsClose
            Me.MainForm = New Global.Desktop.Main.MainForm()
        End Sub
    End Class
End Namespace
