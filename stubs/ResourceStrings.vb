' Stand-in for the program's hidden-string table (the real table is not in the source).
' It decodes nothing: it returns the text of an id from a plain string table that the
' setting APP_STRINGS (an environment variable) names, one "id<TAB>text" a line, UTF-8;
' an id the table lacks, or no table at all, gives an empty string.
Namespace Resources2
    Public NotInheritable Class ResourceStrings
        Private Shared _table As Dictionary(Of Integer, String)

        Private Shared ReadOnly Property Table As Dictionary(Of Integer, String)
            Get
                If _table Is Nothing Then _table = Load(Environment.GetEnvironmentVariable("APP_STRINGS"))
                Return _table
            End Get
        End Property

        ''' <summary>Reads a table anew (tests hand in their own); Nothing or a missing file gives an empty table.</summary>
        Public Shared Function Load(ByVal path As String) As Dictionary(Of Integer, String)
            Dim result As New Dictionary(Of Integer, String)
            If String.IsNullOrEmpty(path) OrElse Not IO.File.Exists(path) Then Return result
            For Each line As String In IO.File.ReadAllLines(path, Text.Encoding.UTF8)
                Dim tab As Integer = line.IndexOf(ControlChars.Tab)
                Dim id As Integer
                If tab > 0 AndAlso Integer.TryParse(line.Substring(0, tab), id) Then result(id) = line.Substring(tab + 1)
            Next
            _table = result
            Return result
        End Function

        Public Shared Function GetString(ByVal id As Integer) As String
            Dim text As String = Nothing
            Return If(Table.TryGetValue(id, text), text, "")
        End Function

        Public Shared Function zuo(ByVal id As Integer) As String
            Return GetString(id)
        End Function

        Public Shared Function GetText(ByVal id As Integer) As String
            Return GetString(id)
        End Function
    End Class
End Namespace
