Namespace App.Windows
    ''' <summary>
    ''' The start tab the main window opens on load.
    ''' </summary>
    Friend Class MainForm
        Inherits System.Windows.Forms.Form

        Public Sub New()
            Me.BackColor = System.Drawing.Color.White
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        End Sub
    End Class
End Namespace
