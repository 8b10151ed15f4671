' Runs WMI queries whose query text and property names are looked up in Resources2.ResourceStrings
' by numeric key, and turns a property of the first suitable result into trimmed text.
' ReadWmiValueAsText is the shared converter: the two single-value lookups return its result
' directly, and LoadWmiSystemRecord stores two converted properties in a SystemRecord. Every
' method catches its exceptions, so a failed query gives an empty string or a record that still
' holds its initial values.
Imports System.Management
Namespace Wmi
    Friend Class WmiHelper



        ''' <summary>
        ''' 将WMI属性值转换成字符串，字符串数组按顺序连接
        ''' </summary>
        ''' <param name="s">要转换的值</param>
        Public Shared Function ReadWmiValueAsText(ByVal s As Object) As String
            Dim ss$ = ""
            Try
                ' A String() array reports VarType Array Or String, so a WMI array such as
                ' {"A","B"} is joined with no separator into "AB".
                Dim t As VariantType = VarType(s)
                ' A null property value has VarType Object, so it becomes an empty string before
                ' CStr can be tried; arrays of other element types reach CStr, which throws, so
                ' they also come back empty.
                If t = VariantType.Object Then
                    ss = ""
                ElseIf t = (VariantType.Array Or VariantType.String) Then
                    Dim ptr% = 0
                    For ptr = 0 To s.Length - 1
                        ss = ss & s(ptr)
                    Next
                Else
                    ss = CStr(s)
                End If
                ' Trim strips only leading and trailing spaces, for example "  ABC  " becomes
                ' "ABC".
                Return Trim(ss)
            Catch ex As Exception
                Return ""
            End Try

        End Function

        ''' <summary>
        ''' 查询WMI，返回第一个对象的属性值
        ''' </summary>
        Public Shared Function GetFirstWmiValue() As String
            Try
                Dim searcher As New ManagementObjectSearcher(Resources2.ResourceStrings.GetString(15670))
                Using searcher
                Dim mo As ManagementObject
                Using results As ManagementObjectCollection = searcher.Get()
                For Each mo In results
                    ' Returning inside the loop reads just the first result; the Using blocks
                    ' still dispose the collection and searcher on the way out.
                    Return ReadWmiValueAsText(mo(Resources2.ResourceStrings.GetString(15722)))
                Next
                End Using
                ' These lines are reached only when the query returns no objects.
                mo = Nothing
                searcher = Nothing
                End Using
            Catch ex As Exception
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' 查询WMI，返回第一个对象的字符串属性
        ''' </summary>
        Public Shared Function GetWmiStringProperty() As String
            Try
                Dim searcher As New ManagementObjectSearcher(Resources2.ResourceStrings.GetString(15750))
                Dim index As Integer = -1
                Dim mo As ManagementObject
                ' As above, only the first object is read before returning.
                For Each mo In searcher.Get()
                    index += 1
                    Return ReadWmiValueAsText(mo(Resources2.ResourceStrings.GetString(15812)))
                Next
                mo = Nothing
                searcher = Nothing
            Catch ex As Exception
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' 查询WMI，读取第一个符合条件的对象到系统记录
        ''' </summary>
        Public Shared Function LoadWmiSystemRecord() As SystemInfo.SystemRecord
            Dim rec As SystemInfo.SystemRecord
            rec = New SystemInfo.SystemRecord()
            Try
                Dim searcher As New ManagementObjectSearcher(Resources2.ResourceStrings.GetString(15838))
                Dim searcher2 As New ManagementObjectSearcher(Resources2.ResourceStrings.GetString(15936))
                Using searcher
                Using searcher2
                Dim mo2 As ManagementObject
                Dim index As Integer = -1
                Dim mo As ManagementObject
                Using results As ManagementObjectCollection = searcher.Get()
                For Each mo In results
                    ' Only objects whose flag property converts to True are accepted; if CBool
                    ' cannot convert the value, the Catch returns the record as it stands.
                    If CBool(mo(Resources2.ResourceStrings.GetString(16008))) Then
                        index += 1
                        rec.ValueText = ReadWmiValueAsText(mo(Resources2.ResourceStrings.GetString(16030)))
                        rec.AltValueText = ReadWmiValueAsText(mo(Resources2.ResourceStrings.GetString(16054)))
                        Return rec
                    End If
                Next
                End Using
                mo = Nothing
                searcher = Nothing
                mo2 = Nothing
                searcher2 = Nothing
                End Using
                End Using
            Catch ex As Exception
            End Try
            ' When no object passes the check, both fields are still the empty strings they
            ' started with.
            Return rec
        End Function


    End Class
End Namespace
