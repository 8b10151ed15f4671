' Stand-in for the outside expression library OdeToCode.Utility.Evaluator (not to be had): it
' evaluates the arithmetic of a fee script (numbers, + - * / %, parentheses, IIF and
' comparisons) by handing the text to System.Data.DataTable.Compute.
Namespace OdeToCode.Utility
    Public NotInheritable Class Evaluator

        Public Shared Function EvalToDouble(ByVal expression As String) As Double
            Using table As New DataTable()
                Return Convert.ToDouble(table.Compute(expression, ""))
            End Using
        End Function

    End Class
End Namespace
