' A ColumnRowComparer for one column index and sort direction, both handed unchanged to its base
' constructor.
Imports System.ComponentModel

Namespace bo
    Friend Class SortRequest
        Inherits RowComparers.ColumnRowComparer

        Public Sub New(ByVal columnIndex As Integer, ByVal direction As ListSortDirection)
            MyBase.New(columnIndex, direction)
        End Sub
    End Class
End Namespace
