' Drives a data-entry form. A checkbox switches TextBox2 between manual entry and timer-driven
' refresh from LocalStorage.DefaultSetting. A key filter limits that box to digits, backspace and
' the resource string 3738. A grid is rebuilt with seventeen fixed columns. TextBox3 takes a code
' on Enter, classifies it with GetCodeKind and sends it to one of four apply routines, while the
' lookup methods open a remote DatabaseConnector set up from _dataSource2, find a name by code,
' and fill combo boxes and text boxes or show an error dialog. Shared state includes
' _elapsedTicks, _dataSource and _isBusy, which decides after each Enter whether the code box is
' cleared or its text selected.
Imports App.Sales.Connections
Imports App.Dialogs
Imports AppStorage
Imports Resources2

Namespace App.Designer
Partial Class MainForm
    Inherits Form

    ''' <summary>
    ''' Handles CheckedChanged of _checkBox3 despite its name. While the box is checked, TextBox2 is
    ''' read-only and the refresh timer runs, so only the timer fills it. Unchecking hands the box
    ''' back to the user and stops the refreshes.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _checkBox3.CheckedChanged
        If IsCheckBoxChecked(GetCheckBox3(Me)) Then
            SetTextBoxReadOnly(GetTextBox2(Me), True)
            SetTimerEnabled(GetRefreshTimer(Me), True)
        Else
            SetTextBoxReadOnly(GetTextBox2(Me), False)
            SetTimerEnabled(GetRefreshTimer(Me), False)
        End If
    End Sub

    ''' <summary>
    ''' Runs on every _refreshTimer tick, not on a click. Each time it re-reads
    ''' LocalStorage.DefaultSetting, parses it as a double and writes it into TextBox2 formatted
    ''' with resource string 29866, overwriting whatever the box held.
    ''' </summary>
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _refreshTimer.Tick
        SetTextBoxText(GetTextBox2(Me), FormatValue(ParseDouble(LocalStorage.DefaultSetting), ResourceStrings.GetString(29866)))
    End Sub

    ''' <summary>
    ''' 重建表格列
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunStateMachine()
        ' Clearing the columns and detaching the data source first leaves an empty grid. The
        ' seventeen columns below are then added in a known order, with the names "0" through
        ' "16", instead of being appended to an existing layout or generated from bound data.
        ClearColumns(GetColumns(GetDataGridView1(Me)))
        SetDataSource(GetDataGridView1(Me), Nothing)
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(0), ResourceStrings.GetString(5314))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(1), ResourceStrings.GetString(26632))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(2), ResourceStrings.GetString(5334))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(3), ResourceStrings.GetString(26644))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(4), ResourceStrings.GetString(26656))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(5), ResourceStrings.GetString(5342))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(6), ResourceStrings.GetString(5354))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(7), ResourceStrings.GetString(26668))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(8), ResourceStrings.GetString(26680))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(9), ResourceStrings.GetString(26696))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(10), ResourceStrings.GetString(5462))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(11), ResourceStrings.GetString(5478))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(12), ResourceStrings.GetString(5494))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(13), ResourceStrings.GetString(5508))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(14), ResourceStrings.GetString(5522))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(15), ResourceStrings.GetString(5536))
        AddColumn(GetColumns(GetDataGridView1(Me)), ConvertIntToString(16), ResourceStrings.GetString(5550))
    End Sub

    ''' <summary>
    ''' Resets Label2 to resource string 3744 and restarts the _elapsedTicks counter at zero.
    ''' </summary>
    Private Sub OnLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        SetLabelText(GetLabel2(Me), ResourceStrings.GetString(3744))
        _elapsedTicks = 0L
    End Sub

    ''' <summary>
    ''' 只允许输入数字
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _textBox2.KeyPress
        Dim allowed As Boolean
        Dim matched As Boolean
        ' A key is a candidate when it is a digit, backspace (character 8) or the character equal
        ' to resource string 3738. Every other key falls to the Else branch, where only Enter gets
        ' special handling.
        allowed = IsDigitChar(GetKeyChar(e)) Or GetKeyChar(e) = ChrW(8) Or CompareStrings(CharToText(GetKeyChar(e)), ResourceStrings.GetString(3738), False) = 0
        If allowed Then
            ' Rejects a second copy of the 3738 string: the key matches it, and FindTextIndex
            ' already finds it in the box at an index above zero.
            matched = CompareStrings(CharToText(GetKeyChar(e)), ResourceStrings.GetString(3738), False) = 0 And FindTextIndex(GetTextBoxText(GetTextBox2(Me)), ResourceStrings.GetString(3738), CompareMethod.Binary) > 0
            If matched Then
                SetKeyHandled(e, True)
            Else
                matched = CompareStrings(CharToText(GetKeyChar(e)), ResourceStrings.GetString(3738), False) = 0
                If matched Then
                    ' The 3738 string is accepted only when the box already holds at least one
                    ' character, so it cannot be the first character typed.
                    allowed = GetStringLength(GetTextBoxText(GetTextBox2(Me))) > 0
                    If allowed Then
                        SetKeyHandled(e, False)
                    Else
                        SetKeyHandled(e, True)
                    End If
                Else
                    ' Blocks the 3744 string when the box already holds exactly that string. With
                    ' that text present, pressing the same key again is swallowed, while any other
                    ' digit or backspace passes.
                    matched = CompareStrings(GetTextBoxText(GetTextBox2(Me)), ResourceStrings.GetString(3744), False) = 0 And CompareStrings(CharToText(GetKeyChar(e)), ResourceStrings.GetString(3744), False) = 0
                    If matched Then
                        SetKeyHandled(e, True)
                    Else
                        SetKeyHandled(e, False)
                    End If
                End If
            End If
        Else
            ' Enter moves focus to TextBox3, where codes are entered. Enter and every other
            ' disallowed key are marked handled, so nothing is inserted.
            matched = GetKeyChar(e) = ChrW(13)
            If matched Then
                FocusControl(GetTextBox3(Me))
                SetKeyHandled(e, True)
            Else
                SetKeyHandled(e, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only when the visual length of value equals LocalStorage.TotalBytes. IsPendingKey and
    ''' IsVisibleKey below do the same against FreeBytes and UsedBytes.
    ''' </summary>
    Private Function IsEnabledKey(ByVal value As String) As Boolean
        If GetVisualLength(value) = LocalStorage.TotalBytes Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsPendingKey(ByVal value As String) As Boolean
        If GetVisualLength(value) = LocalStorage.FreeBytes Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsVisibleKey(ByVal value As String) As Boolean
        If GetVisualLength(value) = LocalStorage.UsedBytes Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsListedValue(ByVal value As String) As Boolean
        ' ProductKey is split on commas, and each entry is parsed as a number and compared with
        ' the visual length of value; the first equal entry returns True. For example, a list
        ' "12,18" and a value of visual length 18 match on the second entry.
        Dim arrmode = CType(SplitText(LocalStorage.ProductKey, New Char() {","c}), String())
        Try
            If arrmode.Length > 0 Then
                For i As Integer = 0 To arrmode.Length - 1
                    If GetVisualLength(value) = ParseDouble(arrmode(i)) Then
                        IsListedValue = True
                        Exit Function
                    End If
                Next
                IsListedValue = False
                Exit Function
            End If
            ' Reached only when the split gives an empty array.
            IsListedValue = False
        Catch ex As Exception
            ' A parse failure on any entry, or any other exception, yields False instead of
            ' propagating.
            IsListedValue = False
        End Try
    End Function

    ''' <summary>
    ''' 按编码查询人员
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyValue(ByVal value As String)
        Dim connector As DatabaseConnector
        Dim personName As String
        Dim dialog As DraggableForm
        Dim found As Boolean
        personName = ""
        ' Each lookup builds its own remote connector, copies the link settings from _dataSource2
        ' and opens it. The three Apply methods repeat this pattern and differ in the lookup call
        ' and the target controls.
        connector = New DatabaseConnector(cw.ln.LoadMode.Remote)
        ApplyLinkSettings(connector.MySqlLink, _dataSource2)
        OpenConnector(connector)
        Try
        personName = CStr(GetPersonName(LookupOperatorText(value, ConnectionOf(connector))))
        ' An empty name counts as not found. It then plays the failure cue and shows a
        ' DraggableForm built from resource strings 29878 and 3560 instead of filling the
        ' controls.
        found = Not (CompareStrings(personName, "", False) = 0)
        If found Then
            PlaySuccessCue()
            ' On success the name goes to ComboBox1 and the code to TextBox1. _dataSource is then
            ' replaced by a second lookup keyed on the name instead of the code.
            SetComboText(GetComboBox1(Me), personName)
            SetTextBoxText(GetTextBox1(Me), value)
            ' This second lookup reads ConnectionOf(connector) again, so CloseConnector must stay
            ' after it, at the end of the method.
            _dataSource = LookupOperatorText(personName, ConnectionOf(connector))
        Else
            PlayFailureCue()
            dialog = New DraggableForm(ResourceStrings.GetString(29878), ResourceStrings.GetString(3560))
            ShowFormDialog(dialog)
        End If
        Finally
        CloseConnector(connector)
        End Try
    End Sub

    ''' <summary>
    ''' 按编码查询网点
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyDefaultValue(ByVal value As String)
        Dim connector As DatabaseConnector
        Dim outletName As String
        Dim dialog As DraggableForm
        Dim found As Boolean
        outletName = ""
        connector = New DatabaseConnector(cw.ln.LoadMode.Remote)
        ApplyLinkSettings(connector.MySqlLink, _dataSource2)
        OpenConnector(connector)
        Try
        outletName = CStr(GetOutletName(ResolveValue(value, ConnectionOf(connector))))
        Finally
        ' Here CloseConnector runs straight after the name is read, because no later step uses the
        ' connector.
        CloseConnector(connector)
        End Try
        ' The found test runs after the connector is closed, so the success cue, the ComboBox2 and
        ' TextBox5 updates and the error dialog all happen with no open connection.
        found = Not (CompareStrings(outletName, "", False) = 0)
        If found Then
            PlaySuccessCue()
            SetComboText(GetComboBox2(Me), outletName)
            SetTextBoxText(GetTextBox5(Me), value)
        Else
            PlayFailureCue()
            dialog = New DraggableForm(ResourceStrings.GetString(29898), ResourceStrings.GetString(3560))
            ShowFormDialog(dialog)
        End If
    End Sub

    ''' <summary>
    ''' 按编码查询省份
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyFallbackValue(ByVal value As String)
        Dim connector As DatabaseConnector
        Dim provinceName As String
        Dim dialog As DraggableForm
        Dim found As Boolean
        provinceName = ""
        connector = New DatabaseConnector(cw.ln.LoadMode.Remote)
        ApplyLinkSettings(connector.MySqlLink, _dataSource2)
        OpenConnector(connector)
        Try
        ' Same pattern for provinces, except that one control is filled: the name is written
        ' through SetComboText into TextBox4, and the code itself is not stored anywhere.
        provinceName = CStr(GetProvinceName(QueryRecords(value, ConnectionOf(connector))))
        Finally
        CloseConnector(connector)
        End Try
        found = Not (CompareStrings(provinceName, "", False) = 0)
        If found Then
            PlaySuccessCue()
            SetComboText(GetTextBox4(Me), provinceName)
        Else
            PlayFailureCue()
            dialog = New DraggableForm(ResourceStrings.GetString(29916), ResourceStrings.GetString(3560))
            ShowFormDialog(dialog)
        End If
    End Sub

    ''' <summary>
    ''' Returns the number of the first validator that accepts value, checked in order, so a value
    ''' accepted by several validators gets the earliest. The numbers 1, 2, 4 and 5 match the cases
    ''' OnKeyPressValidate branches on, and 0 means none matched.
    ''' </summary>
    Private Function ResolveNumericValue(ByVal value As String) As Long
        If ValidateFirstInput(Me, value) Then
            Return 1L
        ElseIf ValidateSecondInput(Me, value) Then
            Return 2L
        ElseIf ValidateThirdInput(Me, value) Then
            Return 4L
        ElseIf ValidateFourthInput(Me, value) Then
            Return 5L
        Else
            Return 0L
        End If
    End Function

    Private Sub OnKeyPressValidate(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _textBox3.KeyPress
        Dim dialog As DraggableForm
        Dim inputLength As Long
        Dim proceed As Boolean
        Dim kind As Integer
        Try
            ' The code is upper-cased and trimmed before any check, so "ab12 " and "AB12" are
            ' treated alike.
            Dim input As String = CStr(TrimText(ToUpperText(GetTextBoxText(GetTextBox3(Me)))))
            ' Only Enter with non-empty input does anything here. Other keys are left unhandled
            ' and type normally.
            proceed = GetKeyChar(e) = ChrW(13) And Not (CompareStrings(input, "", False) = 0)
            If proceed Then
                inputLength = GetCodeKind(Me, input)
                ' The Long kind is range-checked to 0..5 before CInt. A kind of 3 selects no case,
                ' and the code then goes straight to the _isBusy step.
                If inputLength <= 5L Then
                    If inputLength >= 0L Then
                        kind = CInt(inputLength)
                        Select Case kind
                            Case 0
                                PlayFailureCue()
                                dialog = New DraggableForm(ResourceStrings.GetString(29934), ResourceStrings.GetString(3560))
                                ShowFormDialog(dialog)
                            Case 1
                                ApplyValueOne(Me, input)
                            Case 2
                                ApplyValueTwo(Me, input)
                            Case 4
                                ApplyValueThree(Me, input)
                            Case 5
                                ApplyValueFour(Me, input)
                        End Select
                    End If
                End If
                ' _isBusy decides how the box is left for the next entry. When set, the flag is
                ' cleared and the whole text is selected so it can be typed over; otherwise the
                ' box is emptied.
                proceed = _isBusy
                If proceed Then
                    _isBusy = False
                    SetSelectionStart(GetTextBox3(Me), 0)
                    SetSelectionLength(GetTextBox3(Me), GetStringLength(GetTextBoxText(GetTextBox3(Me))))
                Else
                    SetTextBoxText(GetTextBox3(Me), "")
                End If
                SetKeyHandled(e, True)
            End If
        Catch ex As Exception
            ' Any exception from classification or an apply routine shows the dialog built from
            ' resource strings 12284 and 3560, empties the code box and swallows the key, so the
            ' form keeps running.
            Dim errorDialog As DraggableForm = New DraggableForm(ResourceStrings.GetString(12284), ResourceStrings.GetString(3560))
            ShowFormDialog(errorDialog)
            SetTextBoxText(GetTextBox3(Me), "")
            SetKeyHandled(e, True)
        End Try
    End Sub

End Class
End Namespace
