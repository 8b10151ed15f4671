' The tests' own string table: the program reads its texts through Resources2.ResourceStrings,
' which the tests point at a temp file of values they choose (never the hidden texts).
Friend Module TestStrings
    ' Record classes read their column type tags once a run, whenever they are first touched, so
    ' tests/run names tests/strings.txt (the tags) as the table at start and every table keeps them.
    Private ReadOnly TypeTags As Dictionary(Of Integer, String) = Resources2.ResourceStrings.Load(Environment.GetEnvironmentVariable("APP_STRINGS"))

    Friend Sub UseTable(ByVal entries As Dictionary(Of Integer, String))
        For Each tag In TypeTags
            If Not entries.ContainsKey(tag.Key) Then entries(tag.Key) = tag.Value
        Next
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "app-test-strings-" & Process.GetCurrentProcess().Id & ".txt")
        IO.File.WriteAllLines(path, entries.Select(Function(kv) kv.Key & ControlChars.Tab & kv.Value), Text.Encoding.UTF8)
        Resources2.ResourceStrings.Load(path)
    End Sub
End Module
