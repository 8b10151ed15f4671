Namespace App.Courier
Partial Class MainForm
    Inherits System.Windows.Forms.Form

End Class
End Namespace
