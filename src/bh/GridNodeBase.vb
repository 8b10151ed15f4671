Namespace bh
    ''' <summary>
    ''' Subclasses supply the storage for every property. The Read and Write methods below only
    ''' forward to those overridable properties, so any logic in an override also runs when they are
    ''' called.
    ''' </summary>
    Friend MustInherit Class GridNodeBase
        Implements ICloneable, IComparable

        Public MustOverride Property Text As String
        Public MustOverride Property Value As Object
        Public MustOverride Property Flag As Boolean
        Public MustOverride Property Column As DataGridViewColumn
        Public MustOverride Property Index As Integer
        Public MustOverride Property Height As Integer
        Public MustOverride Function Clone() As Object Implements ICloneable.Clone
        ''' <summary>
        ''' Takes Object through the non-generic IComparable, so each subclass has to check the type
        ''' of its argument itself.
        ''' </summary>
        Public MustOverride Function CompareTo(e As Object) As Integer Implements IComparable.CompareTo

        Public Function ReadColumn() As DataGridViewColumn
            Return Column
        End Function

        Public Sub WriteColumn(ByVal value As DataGridViewColumn)
            Column = value
        End Sub

        ''' <summary>
        ''' CellState calls this to decide whether its row is visible and which icon a group row
        ''' draws.
        ''' </summary>
        Public Function ReadFlag() As Boolean
            Return Flag
        End Function

        Public Sub WriteFlag(ByVal value As Boolean)
            Flag = value
        End Sub

        Public Sub WriteIndex(ByVal value As Integer)
            Index = value
        End Sub
    End Class
End Namespace
