Namespace My
    Partial Friend Module MyProject
        Partial Friend NotInheritable Class MyForms
            ''' <summary>
            ''' Only returns the App_Courier_MainForm member as it stands; this getter does no
            ''' creation or caching of its own.
            ''' </summary>
            Public ReadOnly Property MainForm As Global.App.Courier.MainForm
                Get
                    Return App_Courier_MainForm
                End Get
            End Property
        End Class
    End Module
End Namespace
