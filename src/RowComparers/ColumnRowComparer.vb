Imports System.ComponentModel

Namespace RowComparers
Class ColumnRowComparer
	Implements IComparer

	Private sortDirection As ListSortDirection
	Private columnIndex As Integer

	Public Sub New(e As Integer, o As ListSortDirection)
		columnIndex = e
		sortDirection = o
	End Sub 'New


	Public Function Compare(e As Object, o As Object) As Integer Implements IComparer.Compare

		Dim a As Integer
        Dim row1 = ColumnText(e)
        Dim row2 = ColumnText(o)

        ' Cells compare as text, so "10" sorts before "9". DBNull gives an empty string and sorts
        ' first when ascending. Descending only flips the sign.
        a = (String.Compare(row1, row2)) * (If(sortDirection = ListSortDirection.Ascending, 1, -1))

        Return a
    End Function 'Compare

    ' The sorter hands over the source rows themselves: DataRows, the grid's own rows, or list objects (read by property position).
    Private Function ColumnText(e As Object) As String
        If TypeOf e Is DataRow Then Return DirectCast(e, DataRow)(columnIndex).ToString()
        If TypeOf e Is DataGridViewRow Then Return Convert.ToString(DirectCast(e, DataGridViewRow).Cells(columnIndex).Value)
        Return Convert.ToString(e.GetType().GetProperties()(columnIndex).GetValue(e, Nothing))
    End Function
End Class
End Namespace
