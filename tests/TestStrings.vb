' The tests' own string table: the program reads its texts through Resources2.ResourceStrings,
' which the tests point at a temp file of values they choose (never the hidden texts).
Friend Module TestStrings
    Friend Sub UseTable(ByVal entries As Dictionary(Of Integer, String))
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "app-test-strings-" & Process.GetCurrentProcess().Id & ".txt")
        IO.File.WriteAllLines(path, entries.Select(Function(kv) kv.Key & ControlChars.Tab & kv.Value), Text.Encoding.UTF8)
        Resources2.ResourceStrings.Load(path)
    End Sub
End Module
