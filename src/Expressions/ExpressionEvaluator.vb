' Appends fixed text and the other two arguments to a non-empty expression, evaluates the result
' with OdeToCode.Utility.Evaluator and returns the number as text, or an empty string otherwise.
Namespace Expressions
Friend Class ExpressionEvaluator
    Public Shared Function EvaluateExpression(ByVal s算式 As Object, ByVal s加 As Object, ByVal count As Object) As String
        Dim ret As String
        ' CStr of Nothing is an empty string, so a Nothing expression also returns empty.
        If CStr(s算式) <> "" Then
            s算式 = CStr(s算式) & ""
            s算式 = CStr(s算式) & " 0 +"
            Dim parts(5) As String
            parts(0) = CStr(s算式)
            parts(1) = " 保留"
            parts(2) = CStr(s加)
            parts(3) = ""
            parts(4) = CStr(count)
            parts(5) = ")"
            ' Resulting order: expression, " 0 +", " 保留", s加, count, ")".
            s算式 = String.Concat(parts)
            Try
                Dim val As Double = OdeToCode.Utility.Evaluator.EvalToDouble(CStr(s算式))
                ret = val.ToString
            Catch ex As Exception
                ret = ""
            End Try
        Else
            ret = ""
        End If

        Return ret
    End Function
End Class
End Namespace
