' Stand-in for the outside highlighter SyntaxHighlighting.CSyntax (not to be had): colours the
' keywords of the fee-script language (what Evaluator understands) and the numbers in a
' RichTextBox, the rest black.
Imports System.Text.RegularExpressions

Namespace SyntaxHighlighting
    Public Class CSyntax

        Private Shared ReadOnly Keywords As New Regex("\b(IIF|AND|OR|NOT|TRUE|FALSE|NULL|IS|IN|LIKE|ISNULL|LEN|TRIM|SUBSTRING|CONVERT)\b", RegexOptions.IgnoreCase)
        Private Shared ReadOnly Numbers As New Regex("\b\d+(\.\d+)?\b")

        Public Sub HighLightRichEdit(ByVal box As RichTextBox)
            box.SelectAll()
            box.SelectionColor = Color.Black
            For Each m As Match In Keywords.Matches(box.Text)
                box.Select(m.Index, m.Length)
                box.SelectionColor = Color.Blue
            Next
            For Each m As Match In Numbers.Matches(box.Text)
                box.Select(m.Index, m.Length)
                box.SelectionColor = Color.DarkRed
            Next
            box.Select(0, 0)
        End Sub

    End Class
End Namespace
