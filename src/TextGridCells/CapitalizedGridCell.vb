' Turns any assigned value into its first character in upper case and builds Text from the column
' header, that character and the index. CompareTo reduces the other object the same way before
' comparing.
Namespace TextGridCells
Class CapitalizedGridCell
    Inherits GridCells.GridCellBase

    Public Sub New()
	End Sub 'New

	Public Overrides Property Text As String
		Get
            ' Unlike the base class, this reads Column.HeaderText with no null check, so Column
            ' must be set first.
            Return String.Format("{0}. {1}" + "{2}", Column.HeaderText, Value.ToString(), If((Index = 1), ("""""行列"""""), (Index.ToString() + "第行")))
        End Get
		Set(value As String)
			MyBase.Text = value
		End Set
	End Property


	Public Overrides Property Value As Object
		Get
            Return _cellValue
        End Get
        Set(e As Object)
            ' Example: "apple" is stored as "A". An empty string makes Substring throw, and
            ' Nothing throws on ToString.
            _cellValue = e.ToString().Substring(0, 1).ToUpper()
        End Set
	End Property

	Public Overrides Function Clone() As Object
        Dim e As New CapitalizedGridCell()
        e.Column = Me.Column
        e._cellValue = Me._cellValue
        e.Flag = Me.Flag
        ' This copies the composed text through the base setter.
        e.Text = Me.Text
        e.Height = Me.Height
        Return e
    End Function

    Public Overrides Function CompareTo(e As Object) As Integer

		Return String.Compare(_cellValue.ToString(), e.ToString().Substring(0, 1).ToUpper())

	End Function 'CompareTo
End Class
End Namespace
