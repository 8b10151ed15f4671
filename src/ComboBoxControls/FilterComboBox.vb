' A ComboBox that can show a silver placeholder hint while empty, filter typed characters by a
' chosen data type, offer list-based autocomplete, and carry a five-item context menu whose items
' replay keystrokes read from resources. The hint is driven by flags shared by the HandleCreated,
' GotFocus and LostFocus handlers. It is painted when the handle is created or when focus leaves
' with empty text, and it is cleared on focus only while it is still the hint. The KeyPress
' handler reads TextDataType, and for IP entry calls IsValidIpAddress, to decide whether each
' character is suppressed. Menu items are built once in the constructor and attached or detached
' by BuildContextMenu whenever ShowContextMenu changes.
Imports System.ComponentModel
Imports Resources2

Namespace ComboBoxControls
Friend Class FilterComboBox
    Inherits ComboBox

    '数据类型
    Enum TextDataType2
        '任意文本
        Plain = 1

        '整数
        WholeNumber = 2

        '小数
        DecimalNumber = 3

        'IP地址
        IpAddress = 4
    End Enum

    '提示文本开关
    Private showHintValue As Boolean

    '提示文本
    Private hintTextValue As String

    '提示文本是否生效
    Private hintActive As Boolean

    '失去焦点时控件是否有内容
    Private hasUserText As Boolean

    '文本数据类型
    Private textDataTypeValue As TextDataType2

    '右键菜单
    Private rightMenu As ContextMenuStrip

    ''' <summary>
    ''' Backing flag for ShowContextMenu; the setter compares against it so BuildContextMenu runs
    ''' only on a real change.
    ''' </summary>
    Private showContextMenuValue As Boolean

    Private showQueryDropdownValue As Boolean

    ''' <summary>
    ''' The five items are created once in the constructor and reused every time the menu is
    ''' rebuilt, so they must exist before ShowContextMenu is first set to True.
    ''' </summary>
    Private menuItem1 As ToolStripMenuItem

    Private menuItem2 As ToolStripMenuItem

    Private menuItem3 As ToolStripMenuItem

    Private menuItem4 As ToolStripMenuItem

    Private menuItem5 As ToolStripMenuItem


    ''' <summary>
    ''' 是否显示自定义的查询下拉列表.
    ''' </summary>
    <Category("MyCustomize")> _
    <Description("是否显示自定义的查询下拉列表.")> _
    <DefaultValue(False)> _
    Public Property ShowQueryDropdown() As Boolean
        Get
            Return showQueryDropdownValue
        End Get
        Set(value As Boolean)
            ' Acting only on a change avoids resetting the autocomplete settings when the same
            ' value is assigned again.
            If showQueryDropdownValue <> value Then
                showQueryDropdownValue = value

                If showQueryDropdownValue Then
                    ' Suggestions are drawn from the combo box's own Items, so the dropdown
                    ' filters only what has already been added to the list.
                    AutoCompleteMode = Windows.Forms.AutoCompleteMode.SuggestAppend
                    AutoCompleteSource = Windows.Forms.AutoCompleteSource.ListItems
                Else
                    AutoCompleteMode = Windows.Forms.AutoCompleteMode.None
                    AutoCompleteSource = Windows.Forms.AutoCompleteSource.None
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' 是否显示自定义的右键菜单.
    ''' </summary>
    <Category("MyCustomize")> _
    <Description("是否显示自定义的右键菜单.")> _
    <DefaultValue(False)> _
    Public Property ShowContextMenu() As Boolean
        Get
            Return showContextMenuValue
        End Get
        Set(value As Boolean)
            ' Because AddHandler attaches a delegate again on each call, rebuilding only on a
            ' change keeps each Click handler attached at most once.
            If showContextMenuValue <> value Then
                showContextMenuValue = value

                BuildContextMenu(showContextMenuValue)
            End If
        End Set
    End Property


    ''' <summary>
    ''' 提示文本.
    ''' </summary>
    <Category("MyCustomize")> _
    <Description("提示文本.")> _
    <DefaultValue("")> _
    Public Property HintText() As String
        Get
            Return hintTextValue
        End Get
        Set(value As String)
            ' The new value is not painted here; it appears at the next handle creation or when
            ' focus leaves with empty text.
            hintTextValue = value
        End Set
    End Property


    ''' <summary>
    ''' 提示文本开关.
    ''' </summary>
    <Category("MyCustomize")> _
    <Description("提示文本开关.")> _
    <DefaultValue(False)> _
    Public Property ShowHint() As Boolean
        Get
            Return showHintValue
        End Get
        Set(value As Boolean)
            showHintValue = value
        End Set
    End Property


    ''' <summary>
    ''' 文本数据类型.
    ''' </summary>
    <Category("MyCustomize")> _
    <Description("文本数据类型.")> _
    <DefaultValue(1)> _
    <Browsable(True)> _
    Public Property TextDataType() As TextDataType2
        Get
            ' Values outside the enum match no Case in the KeyPress handler, so they behave like
            ' Plain and no keys are filtered.
            Return textDataTypeValue
        End Get
        Set(value As TextDataType2)
            textDataTypeValue = value
        End Set
    End Property

    Private Sub FilterComboBox_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        '如果开启提示文本
        If showHintValue Then
            If hintActive Then
                ' Testing hasUserText keeps text the user actually typed, even if it equals the
                ' hint string, from being wiped on refocus.
                If Not hasUserText AndAlso Text = hintTextValue Then
                    Text = ""
                End If
                ForeColor = Color.Black
            End If
        End If
    End Sub

    Private Sub FilterComboBox_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        If showHintValue Then
            If hintActive Then
                ' Any non-empty text counts as user input; empty text gets the hint back in silver
                ' so the next GotFocus can clear it.
                If Len(Text) > 0 Then
                    hasUserText = True
                Else
                    hasUserText = False

                    Text = hintTextValue
                    ForeColor = Color.Silver
                End If
            End If
        End If
    End Sub

    Private Sub FilterComboBox_HandleCreated(sender As Object, e As System.EventArgs) Handles Me.HandleCreated
        If showHintValue Then
            ' The hint is shown only when there is hint text and the box is empty or already holds
            ' the hint; otherwise existing text keeps normal colour.
            If Len(hintTextValue) > 0 AndAlso (Len(Text) = 0 OrElse Text = hintTextValue) Then
                Text = hintTextValue
                ForeColor = Color.Silver
                hintActive = True
            Else
                Text = Text
                ForeColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' 创建右键菜单函数.
    ''' </summary>
    Private Sub BuildContextMenu(show As Boolean)
        If show Then
            ' Items are cleared first so that showing the menu again does not add the same five
            ' items twice.
            rightMenu.Items.Clear()

            AddHandler menuItem1.Click, AddressOf MenuItem1_Click
            rightMenu.Items.Add(menuItem1)

            AddHandler menuItem2.Click, AddressOf MenuItem2_Click
            rightMenu.Items.Add(menuItem2)

            AddHandler menuItem3.Click, AddressOf MenuItem3_Click
            rightMenu.Items.Add(menuItem3)

            AddHandler menuItem4.Click, AddressOf MenuItem4_Click
            rightMenu.Items.Add(menuItem4)

            AddHandler menuItem5.Click, AddressOf MenuItem5_Click
            rightMenu.Items.Add(menuItem5)

            Me.ContextMenuStrip = rightMenu
        Else
            ' Detaching the handlers and dropping ContextMenuStrip hides the menu; the items stay
            ' inside rightMenu for the next rebuild.
            RemoveHandler menuItem1.Click, AddressOf MenuItem1_Click
            RemoveHandler menuItem2.Click, AddressOf MenuItem2_Click
            RemoveHandler menuItem3.Click, AddressOf MenuItem3_Click
            RemoveHandler menuItem4.Click, AddressOf MenuItem4_Click
            RemoveHandler menuItem5.Click, AddressOf MenuItem5_Click

            Me.ContextMenuStrip = Nothing
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        showHintValue = False

        hintTextValue = ""

        ' Starts True so the focus handlers manage the hint from the outset; HandleCreated only
        ' ever sets it True again.
        hintActive = True

        hasUserText = False

        Me.textDataTypeValue = TextDataType2.Plain

        '创建右键菜单
        Me.rightMenu = New ContextMenuStrip

        showContextMenuValue = False

        showQueryDropdownValue = False

        '创建菜单项
        Me.menuItem1 = New ToolStripMenuItem

        Me.menuItem1.Name = ResourceStrings.GetString(18788)

        Me.menuItem1.Text = ResourceStrings.GetString(18830)

        Me.menuItem2 = New ToolStripMenuItem

        Me.menuItem2.Name = ResourceStrings.GetString(18838)

        Me.menuItem2.Text = ResourceStrings.GetString(18880)

        Me.menuItem3 = New ToolStripMenuItem

        Me.menuItem3.Name = ResourceStrings.GetString(18888)

        Me.menuItem3.Text = ResourceStrings.GetString(18930)

        Me.menuItem4 = New ToolStripMenuItem

        Me.menuItem4.Name = ResourceStrings.GetString(18938)

        Me.menuItem4.Text = ResourceStrings.GetString(18980)

        Me.menuItem5 = New ToolStripMenuItem

        Me.menuItem5.Name = ResourceStrings.GetString(18988)

        Me.menuItem5.Text = ResourceStrings.GetString(19030)
    End Sub


#Region "textbox 右键菜单"

    Private Sub MenuItem1_Click(sender As Object, e As System.EventArgs)
        ' SendKeys delivers the resource-defined key sequence to whichever control has focus,
        ' which is this box while its menu was opened.
        SendKeys.Send(ResourceStrings.GetString(19038))
    End Sub


    Private Sub MenuItem2_Click(sender As Object, e As System.EventArgs)
        SendKeys.Send(ResourceStrings.GetString(19046))
    End Sub

    Private Sub MenuItem3_Click(sender As Object, e As System.EventArgs)
        SendKeys.Send(ResourceStrings.GetString(19054))
    End Sub


    Private Sub MenuItem4_Click(sender As Object, e As System.EventArgs)
        SendKeys.Send(ResourceStrings.GetString(19062))
    End Sub


    Private Sub MenuItem5_Click(sender As Object, e As System.EventArgs)
        SendKeys.Send(ResourceStrings.GetString(19070))
    End Sub

#End Region


    Private Sub FilterComboBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Select Case TextDataType
            Case TextDataType2.Plain

            Case TextDataType2.WholeNumber
                ' Setting e.Handled to True suppresses the character. Only digits, backspace
                ' (ChrW(8)) and the resource 19090 character reach the inner checks. The 19090
                ' character is accepted only as the first character, and a key equal to the
                ' resource 3744 character is refused when the text already equals resource 3744 or
                ' 19096.
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Or e.KeyChar = ResourceStrings.GetString(19090) Then
                    If e.KeyChar = ResourceStrings.GetString(19090) And Text.Length > 0 Then
                        e.Handled = True
                    ElseIf e.KeyChar = ResourceStrings.GetString(3738) And InStr(Text, ResourceStrings.GetString(3738)) > 0 Then
                        e.Handled = True
                    ElseIf e.KeyChar = ResourceStrings.GetString(3738) Then
                        If Text.Length > 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    ElseIf (Text = ResourceStrings.GetString(3744) Or Text = ResourceStrings.GetString(19096)) And e.KeyChar = ResourceStrings.GetString(3744) Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                    e.Handled = True
                End If

            Case TextDataType2.DecimalNumber
                ' Same rules as WholeNumber, but the resource 3738 character is also accepted:
                ' only once, and only after some text already exists.
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Or e.KeyChar = ResourceStrings.GetString(3738) Or e.KeyChar = ResourceStrings.GetString(19090) Then
                    If e.KeyChar = ResourceStrings.GetString(19090) And Text.Length > 0 Then
                        e.Handled = True
                    ElseIf e.KeyChar = ResourceStrings.GetString(3738) And InStr(Text, ResourceStrings.GetString(3738)) > 0 Then
                        e.Handled = True
                    ElseIf e.KeyChar = ResourceStrings.GetString(3738) Then
                        If Text.Length > 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    ElseIf (Text = ResourceStrings.GetString(3744) Or Text = ResourceStrings.GetString(19096)) And e.KeyChar = ResourceStrings.GetString(3744) Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                    e.Handled = True
                End If

            Case TextDataType2.IpAddress
                Dim ipText As String = Text

                ' The candidate is formed by appending the key to the end of the current text,
                ' whatever the caret position or selection.
                ipText = ipText & e.KeyChar.ToString()

                'IP地址的检测
                If Not IsValidIpAddress(ipText) Then
                    If Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                        e.Handled = True
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Or e.KeyChar = ResourceStrings.GetString(3738) Then
                    ' A resource 3738 key is allowed only once the box holds text; other keys in
                    ' the accepted set pass unless text and key both equal resource 3744.
                    If e.KeyChar = ResourceStrings.GetString(3738) Then
                        If Text.Length > 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    ElseIf Text = ResourceStrings.GetString(3744) And e.KeyChar = ResourceStrings.GetString(3744) Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                    e.Handled = True
                End If
        End Select
    End Sub

    Private Function IsValidIpAddress(ipText As String) As Boolean
        ' Assigning the function name sets the default result, so input that passes every check
        ' below returns True.
        IsValidIpAddress = True

        ' Empty text is accepted so the first keystroke can always be checked on its own.
        If ipText = "" Then
            Return True
        End If

        Dim parts As String() = ipText.Split(CChar("."))

        '判断有无超过四部分
        If parts.Length > 4 Then
            Return False
        End If

        '测试ip地址的合法性
        For i As Integer = 0 To parts.Length - 1
            ' Val reads only the leading number of a part, so a part counts only through the
            ' digits it begins with.
            If parts(i) = "" Or Val(parts(i)) > 255 Then
                If Val(parts(i)) > 255 Then
                    Return False
                ElseIf i > 0 Then
                    If parts(i - 1) = "" Then
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Next
    End Function

End Class
End Namespace
