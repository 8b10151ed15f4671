' Holds one loaded row: the source object it came from, exposed as Value, plus the row's extracted
' values, which AddEntry adds to the CollectionBase list in column order.
Namespace SortEntries
Partial Friend Class SortEntry
    Inherits CollectionBase

    Private m_sorter As Object
    Private m_value As Object

    Public Sub New(ByVal aSorter As DataSourceSorting.DataSourceSorter,
                   ByVal aSourceObject As Object)
        Initialize(Me)
        m_sorter = aSorter
        m_value = aSourceObject
    End Sub

    ' Per-instance start-up hook of the protector; its content is not in the source.
    Private Shared Sub Initialize(ByVal instance As Object)
    End Sub

    Public Function ItemAt(ByVal aIndex As Integer) As Object
        ' Gives the same result as the default Item property; an index outside the list throws
        ' ArgumentOutOfRangeException from the underlying list.
        Return Item(aIndex)
    End Function
    Default Public ReadOnly Property Item(ByVal aIndex As Integer) As Object
        Get
            Return List(aIndex)
        End Get
    End Property
    Public ReadOnly Property Value() As Object
        Get
            Return m_value
        End Get
    End Property

    Public Function AddEntry(ByVal aValue As Object) As Integer
        ' Returns the new entry's zero-based position, which matches the column's index in
        ' MemberNames because the loaders add values in that order.
        Return List.Add(aValue)
    End Function

End Class
End Namespace
