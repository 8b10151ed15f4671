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
        Dim row1 = DirectCast(e, DataRow)
        Dim row2 = DirectCast(o, DataRow)

        ' Cells compare as text, so "10" sorts before "9". DBNull gives an empty string and sorts
        ' first when ascending. Descending only flips the sign.
        a = (String.Compare(row1(columnIndex).ToString(), row2(columnIndex).ToString())) * (If(sortDirection = ListSortDirection.Ascending, 1, -1))

        Return a
    End Function 'Compare
End Class
End Namespace
