' Holds one grid cell's value, column, flag, row index and height in protected fields that
' subclasses read and write directly. Text is built on each read from the column header, the
' value's string form and the index. Clone copies those fields into a new instance, and CompareTo
' orders cells by the string form of the stored value.
Namespace GridCells
Friend Class GridCellBase
	Inherits bh.GridNodeBase

	Protected _cellValue As Object
	Protected _cellText As Object
	Protected _flagged As Boolean
	Protected _column As Object
	Protected _index As Integer
	Protected _height As Integer
	Public Sub New()
		_cellValue = Nothing
		_column = Nothing
		' New cells start 34 units tall until Height is assigned.
		_height = 34
	End Sub 'New

	Public Overrides Property Text As String

		Get

			' Value starts as Nothing, so it must be set before Text is read or ToString throws.
			' Example: with no column, value "x" and index 3, the result is "x 3" followed by the
			' fixed suffix; index 1 gives the fixed quoted label instead.
			If _column Is Nothing Then
				Return String.Format("{0} {1}", Value.ToString(), If((_index = 1), ("""""行列"""""), (_index.ToString() + "第行")))

			Else
				' Same text as above, prefixed by the column header and a period.
				Return String.Format("{0}. {1} {2}", DirectCast(_column, DataGridViewColumn).HeaderText, Value.ToString(), If((_index = 1), ("""""行列"""""), (_index.ToString() + "第行")))

			End If
		End Get
		Set(value As String)
			_cellText = value
		End Set
	End Property


	' // stores the actual value for the cell
	Public Overrides Property Value As Object
		Get
			Return _cellValue
		End Get
		Set(e As Object)
			_cellValue = e
		End Set
	End Property


	Public Overrides Property Flag As Boolean
		Get
			Return _flagged
		End Get
		Set(e As Boolean)
			_flagged = e
		End Set
	End Property

    Public Overrides Property Column As DataGridViewColumn
        Get
            Return DirectCast(_column, DataGridViewColumn)
        End Get
        Set(e As DataGridViewColumn)
            _column = e
        End Set
    End Property

    Public Overrides Property Index As Integer
        Get
            Return _index
        End Get
        Set(e As Integer)
            _index = e
        End Set
    End Property


    Public Overrides Property Height As Integer
        Get
            Return _height
        End Get
        Set(e As Integer)
            _height = e
        End Set
    End Property

    ' // clones the contents of a cell
    Public Overrides Function Clone() As Object
		' The new cell gets the same column object and value reference, not copies of them.
		Dim e As New GridCellBase()
		e.Column = DirectCast(Me._column, DataGridViewColumn)
		e._cellValue = Me._cellValue
		e.Flag = Me._flagged
		e.Text = CStr(Me._cellText)
		e.Height = Me._height
        Return e
    End Function 'Clone

    Public Overrides Function CompareTo(e As Object) As Integer

		' String.Compare here is culture-sensitive and returns negative, zero or positive.
		Return String.Compare(_cellValue.ToString(), e.ToString())

	End Function 'CompareTo
End Class
End Namespace
