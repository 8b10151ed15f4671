Namespace DropDownHost
    Partial Class ToolStripHostDropDown
        Inherits ToolStripDropDown

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
                If Me._content IsNot Nothing Then
                    Dim content As Control = Me._content
                    Me._content = Nothing
                    content.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer = Nothing

        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

    End Class
End Namespace
