' Adapts a caller's IComparer to sort SortEntry objects: Compare unwraps both arguments to their
' Value, passes them to the wrapped comparer and returns its result unchanged.
Namespace SortComparers
Partial Friend Class ItemValueComparer
    Implements IComparer

    Private m_comparer As IComparer

    Public Sub New(ByVal aComparer As IComparer)
        Initialize(Me)
        m_comparer = aComparer
    End Sub

    ' Per-instance start-up hook of the protector; its content is not in the source.
    Private Shared Sub Initialize(ByVal instance As Object)
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' DirectCast throws InvalidCastException if either argument is not a SortEntry.
        Dim a As SortEntries.SortEntry = DirectCast(x, SortEntries.SortEntry)
        Dim b As SortEntries.SortEntry = DirectCast(y, SortEntries.SortEntry)
        Return m_comparer.Compare(a.Value, b.Value)
    End Function

End Class
End Namespace
