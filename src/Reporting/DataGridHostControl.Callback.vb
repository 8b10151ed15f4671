' Declares a parameterless, no-result delegate type nested within this partial user control.
Imports System.Drawing.Imaging
Imports MySql.Data.MySqlClient
Namespace Reporting
Partial Friend Class DataGridHostControl
    Inherits System.Windows.Forms.UserControl

    Friend Delegate Sub ActionCallback()

End Class
End Namespace
