' Compares two bm.SortItem objects for sorting. The column index and direction are fixed at
' construction. Compare picks a text or numeric helper by column, and each helper flips its sign
' for descending order.
Imports System.ComponentModel

Namespace ValueComparers
Class MixedValueComparer
	Implements IComparer

	Private columnIndex As Integer
	Private sortDirection As ListSortDirection

	Public Sub New(e As Integer, o As ListSortDirection)
		columnIndex = e
		sortDirection = o
	End Sub 'New


	Public Function Compare(e As Object, o As Object) As Integer Implements IComparer.Compare

		Dim a As Integer
		Dim dataGridViewTextBoxCell0 = DirectCast(e, bm.SortItem)
		Dim dataGridViewTextBoxCell1 = DirectCast(o, bm.SortItem)
		' Column 1 compares as text. Every other column converts ValueText() to Double, so a non-numeric
		' value throws InvalidCastException.
		Select Case columnIndex
			Case 1
				a = CompareText(CStr(dataGridViewTextBoxCell0.ValueText()), CStr(dataGridViewTextBoxCell1.ValueText()))
			Case Else
				a = CompareNumbers(CDbl(CStr(dataGridViewTextBoxCell0.ValueText())), CDbl(CStr(dataGridViewTextBoxCell1.ValueText())))
		End Select
		Return a
	End Function 'Compare

	Private Function CompareText(e As String, o As String) As Integer
		' Example: "a" vs "b" gives a negative result ascending and a positive one descending.
		Return String.Compare(e, o) * (If(sortDirection = ListSortDirection.Ascending, 1, -1))
	End Function 'CompareText

	Private Function CompareDates(e As DateTime, o As DateTime) As Integer

        Dim flag As Boolean = DateTime.Compare(e, o) > 0

		If flag Then
			Return If(sortDirection = ListSortDirection.Ascending, 1, -1)
		End If

		flag = DateTime.Compare(e, o) < 0

		If flag Then
			Return If(sortDirection = ListSortDirection.Ascending, -1, 1)

        Else
            Return 0

        End If
    End Function 'CompareDates

	''' <summary>
	''' Numeric order avoids text order, where "10" sorts before "2.5". Example: 2.5 vs 10 returns
	''' -1 ascending and 1 descending. Equal values return 0 either way.
	''' </summary>
	Private Function CompareNumbers(e As Double, o As Double) As Integer

        Dim flag As Boolean = e > o

		If flag Then
			Return If(sortDirection = ListSortDirection.Ascending, 1, -1)
		End If

		flag = e < o

		If flag Then
			Return If(sortDirection = ListSortDirection.Ascending, -1, 1)
		Else
			Return 0
		End If
	End Function 'CompareNumbers

End Class
End Namespace
