Namespace cw
    ''' <summary>
    ''' Holds the connection type that DatabaseConnector takes (1 SQL Server, 2 MySQL, 3 Access).
    ''' Every named member is a MySQL connection; the other spellings below inherit this class, so
    ''' their LoadMode is this same enum.
    ''' </summary>
    Friend Class ln
        Public Enum LoadMode
            MySql = 2
            Remote = 2
            Network = 2
            MySqlCon = 2
            kfpOrderList = 2
            Server = 2
            Standard = 2
            已发邮件 = 2
        End Enum
    End Class

    Friend Class ConnectionOptions
        Inherits ln
    End Class

    Friend Class ConnectionSettings
        Inherits ln
    End Class
End Namespace

Friend Class ConnectionConfig
    Inherits cw.ln

    Friend Class ConnectionOptions
        Inherits cw.ln
    End Class
End Class

Namespace App.Sales.Connections
    Friend Class ConnectionInfo
        Inherits cw.ln
    End Class
End Namespace

Namespace DataAccess
    Friend Class ConnectionProfile
        Inherits cw.ln
    End Class
End Namespace

Namespace App
    ''' <summary>
    ''' LoadMode as written bare inside Namespace App: the values of cw.ln.LoadMode.
    ''' </summary>
    Friend NotInheritable Class LoadMode
        Public Const MySql As cw.ln.LoadMode = cw.ln.LoadMode.MySql
        Public Const Remote As cw.ln.LoadMode = cw.ln.LoadMode.Remote
        Public Const Network As cw.ln.LoadMode = cw.ln.LoadMode.Network
        Public Const MySqlCon As cw.ln.LoadMode = cw.ln.LoadMode.MySqlCon
        Public Const kfpOrderList As cw.ln.LoadMode = cw.ln.LoadMode.kfpOrderList
        Public Const Server As cw.ln.LoadMode = cw.ln.LoadMode.Server
        Public Const Standard As cw.ln.LoadMode = cw.ln.LoadMode.Standard
        Public Const 已发邮件 As cw.ln.LoadMode = cw.ln.LoadMode.已发邮件
    End Class
End Namespace
