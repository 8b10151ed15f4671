' Stand-in for the protector's start-up hooks: Platform.AppBootstrap.zwy() and the hooks that
' constructors call with Me (mwu, mvd, mxt, lya, kzf, kzt). Their content is not in the source;
' here they do nothing, so each class starts as its own code says.
Namespace Platform
    Friend NotInheritable Class AppBootstrap
        Friend Shared Sub zwy()
        End Sub
    End Class
End Namespace

Namespace App.Sales.Connections
    Partial Friend Class DatabaseConnector
        Private Shared Sub mwu(ByVal instance As Object)
        End Sub
    End Class
End Namespace

Namespace DataAccess
    Partial Friend Class DatabaseWriter
        Private Shared Sub mvd(ByVal instance As Object)
        End Sub
    End Class
End Namespace

Namespace OleDbAccess
    Partial Friend Class OleDbConnector
        Private Shared Sub mxt(ByVal instance As Object)
        End Sub
    End Class
End Namespace

Namespace SalesRecords
    Partial Friend Class SalesSlip
        Private Shared Sub lya(ByVal instance As Object)
        End Sub
    End Class
End Namespace

Namespace App.Hosting
    Partial Friend Class LocalBrowser
        Private Shared Sub kzf(ByVal instance As Object)
        End Sub

        Partial Friend Class LocalFileServer
            Private Shared Sub kzt(ByVal instance As Object)
            End Sub
        End Class
    End Class
End Namespace
