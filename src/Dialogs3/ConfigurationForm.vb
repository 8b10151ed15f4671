Namespace Dialogs3
    ''' <summary>
    ''' The settings dialog of the main window: the database connection settings kept in the INI
    ''' file, which AppForms.ConnectionSetupForm reads, tests and saves.
    ''' </summary>
    Friend Class ConfigurationForm
        Inherits AppForms.ConnectionSetupForm
    End Class
End Namespace
