Namespace bm
    Friend Class SortItem
        Inherits DataGridViewTextBoxCell

        Public Function hvu() As String
            Return Convert.ToString(Value)
        End Function

        Public Function hvs() As String
            Return Convert.ToString(Value)
        End Function
    End Class
End Namespace
