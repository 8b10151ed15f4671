Namespace bm
    Friend Class SortItem
        Inherits DataGridViewTextBoxCell

        Public Function ValueText() As String
            ' Convert.ToString returns an empty string, not Nothing, when Value is Nothing.
            Return Convert.ToString(Value)
        End Function
    End Class
End Namespace
