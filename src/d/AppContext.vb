Namespace d
    ''' <summary>
    ''' The running application: one shared instance, reached as Current, Instance or
    ''' FormHost, holding the single main window as BSForm or SelveDor. The window is the
    ''' default instance, so My.Forms.MainForm and App.Courier.MainForm.X reach the same one.
    ''' </summary>
    Friend NotInheritable Class AppContext
        Private Shared ReadOnly _context As New AppContext()

        Public Shared ReadOnly Property Current As AppContext
            Get
                Return _context
            End Get
        End Property

        Public Shared ReadOnly Property Instance As AppContext
            Get
                Return _context
            End Get
        End Property

        Public Shared ReadOnly Property FormHost As AppContext
            Get
                Return _context
            End Get
        End Property

        Public ReadOnly Property BSForm As App.Courier.MainForm
            Get
                Return My.Forms.App_Courier_MainForm
            End Get
        End Property

        Public ReadOnly Property SelveDor As App.Courier.MainForm
            Get
                Return BSForm
            End Get
        End Property
    End Class
End Namespace
