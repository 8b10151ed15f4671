Namespace App.Ini
''' <summary>
''' Reads and writes single key=value entries in INI-style text files. fcq returns the first
''' matching key under a matching [section] header. fcr rewrites the whole file with that entry
''' replaced, added to its section, or appended under a new header. ReadValue and WriteValue forward
''' to them, and both match names through SameName, ignoring case.
''' </summary>
Friend Class IniFile

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ' Mono has no kernel32, so the file is read and written here, in the system code page
    ' (Encoding.Default) as the ...A functions did.
    Public Shared Function fcq(ByVal file As String, ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        If Not IO.File.Exists(file) Then Return defaultValue
        Dim inSection As Boolean = False
        For Each line As String In IO.File.ReadAllLines(file, System.Text.Encoding.Default)
            Dim text As String = line.Trim()
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                ' Every header resets inSection, so a key counts only up to the next header; a
                ' later header with the same name enables it again.
                inSection = SameName(text.Substring(1, text.Length - 2), section)
            ElseIf inSection AndAlso text.IndexOf("="c) > 0 AndAlso SameName(text.Substring(0, text.IndexOf("="c)), key) Then
                Dim value As String = text.Substring(text.IndexOf("="c) + 1).Trim()
                ' One pair of matching outer quotes is removed: "abc" gives abc, but "abc' stays
                ' as it is.
                If value.Length >= 2 AndAlso (value(0) = """"c OrElse value(0) = "'"c) AndAlso value(value.Length - 1) = value(0) Then
                    value = value.Substring(1, value.Length - 2)
                End If
                Return value
            End If
        Next
        Return defaultValue
    End Function

    Public Shared Sub fcr(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(file) Then lines.AddRange(IO.File.ReadAllLines(file, System.Text.Encoding.Default))
        Dim sectionAt As Integer = -1
        Dim insertAt As Integer = lines.Count
        For i As Integer = 0 To lines.Count - 1
            Dim text As String = lines(i).Trim()
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                ' Only the first section with that name is searched; the loop stops at the next
                ' header.
                If sectionAt >= 0 Then Exit For
                If SameName(text.Substring(1, text.Length - 2), section) Then sectionAt = i
                insertAt = i + 1
            ElseIf sectionAt >= 0 Then
                If text.IndexOf("="c) > 0 AndAlso SameName(text.Substring(0, text.IndexOf("="c)), key) Then
                    ' The new line uses the caller's spelling of key and drops the old
                    ' indentation.
                    lines(i) = key & "=" & value
                    IO.File.WriteAllLines(file, lines, System.Text.Encoding.Default)
                    Return
                End If
                ' For "[a]","x=1","","[b]" with new key y, insertAt stays 2, so y= lands after x=1
                ' and before the blank line.
                If text <> "" Then insertAt = i + 1
            End If
        Next
        If sectionAt < 0 Then
            lines.Add("[" & section & "]")
            lines.Add(key & "=" & value)
        Else
            lines.Insert(insertAt, key & "=" & value)
        End If
        IO.File.WriteAllLines(file, lines, System.Text.Encoding.Default)
    End Sub

    Public Shared Function ReadValue(ByVal file As String, ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Return fcq(file, section, key, defaultValue)
    End Function

    Public Shared Sub WriteValue(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String)
        fcr(file, section, key, value)
    End Sub

    Private Shared Function SameName(ByVal name As String, ByVal wanted As String) As Boolean
        ' Only the name from the file is trimmed; wanted is compared as given.
        Return String.Equals(name.Trim(), wanted, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
End Namespace
