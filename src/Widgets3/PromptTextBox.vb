' Extends the Windows Forms text box with a grey placeholder hint, per-keystroke input filtering
' by data type, and an optional custom context menu. The hint is stored in the Text property
' itself. Handle creation writes it in grey, gaining focus clears it, and leaving an empty box
' puts it back. The hasInput and Pfocused flags track which state is showing, so DisplayedText can
' tell the hint from real input. KeyPress cancels characters according to DataType, using
' CheckAddress for IP entry, and the ShowCustomMenu setter attaches or detaches a menu whose items
' replay the standard editing shortcuts.
Imports System.ComponentModel

Namespace Widgets3
''' <summary>
''' 带提示的文本框
''' </summary>
Friend Class PromptTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' 构造函数
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.txtboxOpen = False
        Me.txtbxText = ""
        ' Starts True, so the focus handlers act as soon as HintEnabled is on, even before
        ' HandleCreated has run.
        Me.hintReady = True
        Me.hasInput = False
        Me.datatypeValue = TextDataType.Normal
        ' The menu and its items are built here but attached only when ShowCustomMenu becomes
        ' True; until then the text box keeps its normal menu behaviour.
        Me.contextMenuText = New ContextMenuStrip
        Me.showRightMenu = False
        Me.Pfocused = False

        '实例化菜单项，设定菜单项名称和文本
        Me.tsmiPaste = New ToolStripMenuItem
        Me.tsmiPaste.Name = "tsmiPaste"
        Me.tsmiPaste.Text = "粘贴"
        Me.tsmiCut = New ToolStripMenuItem
        Me.tsmiCut.Name = "tsmiCut"
        Me.tsmiCut.Text = "剪切"
        Me.tsmiCopy = New ToolStripMenuItem
        Me.tsmiCopy.Name = "tsmiCopy"
        Me.tsmiCopy.Text = "复制"
        Me.tsmiSelectAll = New ToolStripMenuItem
        Me.tsmiSelectAll.Name = "tsmiSelectAll"
        Me.tsmiSelectAll.Text = "全选"
        Me.tsmiUndo = New ToolStripMenuItem
        Me.tsmiUndo.Name = "tsmiUndo"
        Me.tsmiUndo.Text = "撤销"
    End Sub

    ''' <summary>
    ''' 设置 获取  是否显示自定义的右键菜单.
    ''' </summary>
    <Description("是否显示自定义的右键菜单.")> _
    <DefaultValue(False)> _
    <Category("MyCustomize")> _
    Public Property ShowCustomMenu() As Boolean
        Get
            Return Me.showRightMenu
        End Get
        Set(ByVal value As Boolean)
            ' Returning early when the value is unchanged keeps AddRMenu from attaching the same
            ' Click handlers a second time.
            Dim isSet As Boolean = Me.showRightMenu <> value
            If Not isSet Then
                Return
            End If
            Me.showRightMenu = value
            Me.AddRMenu(Me.showRightMenu)
        End Set
    End Property

    ''' <summary>
    ''' 文本提示
    ''' </summary>
    <Description("提示文本.")> _
    <Category("MyCustomize")> _
    <DefaultValue(0)> _
    Public Property HintText() As String
        Get
            Return Me.txtbxText
        End Get
        Set(ByVal value As String)
            Me.txtbxText = value
        End Set
    End Property

    Private txtbxText As String '文本提示

    ''' <summary>
    ''' 提示文本开关
    ''' </summary>
    <DefaultValue(False)> _
    <Description("提示文本开关.")> _
    <Category("MyCustomize")> _
    Public Property HintEnabled() As Boolean
        Get
            Return Me.txtboxOpen
        End Get
        Set(ByVal value As Boolean)
            ' Only HandleCreated writes the hint at startup, so this must be True before the
            ' handle exists for the hint to appear initially.
            Me.txtboxOpen = value
        End Set
    End Property

    Private txtboxOpen As Boolean '文本开关标识

    ''' <summary>
    ''' 文本数据类型
    ''' </summary>
    <Category("MyCustomize")> _
    <Description("文本数据类型.")> _
    <Browsable(True)> _
    <DefaultValue(1)> _
    Public Property DataType() As TextDataType
        Get
            Return Me.datatypeValue
        End Get
        Set(ByVal value As TextDataType)
            ' Read on every KeyPress, so a change takes effect from the next keystroke without
            ' resetting the text.
            Me.datatypeValue = value
        End Set
    End Property

    Private datatypeValue As TextDataType '文本数据类型

    Private hintReady As Boolean                        '提示文本是否可用
    ''' <summary>
    ''' Updated only in LostFocus; while the box has focus it still holds the state from the last
    ''' time focus left.
    ''' </summary>
    Private hasInput As Boolean                         '文本框是否有输入的内容
    Private Pfocused As Boolean                         '文本框是否获取焦点
    Private contextMenuText As ContextMenuStrip         '文本框右键菜单
    Private tsmiPaste As ToolStripMenuItem         '托盘菜单项粘贴
    Private tsmiCut As ToolStripMenuItem         '托盘菜单项剪切
    Private tsmiCopy As ToolStripMenuItem         '托盘菜单项复制
    Private tsmiSelectAll As ToolStripMenuItem         '托盘菜单项全选
    Private tsmiUndo As ToolStripMenuItem         '托盘菜单项撤销
    Private showRightMenu As Boolean         '添加右键菜单属性值

    ''' <summary>
    ''' 获取文本框中的真实文本，显示提示文本时为空
    ''' </summary>
    Public Function DisplayedText() As String
        ' All three conditions must hold. If the user typed the hint text itself and left,
        ' hasInput is True, so that text is returned as real input. While focused, Text is
        ' returned as is.
        If Not Me.hasInput And Not Me.Pfocused And Me.Text = Me.txtbxText Then
            Return ""
        End If
        Return Me.Text
    End Function

    ''' <summary>
    ''' 处理控件获取焦点事件
    ''' </summary>
    Private Sub Txt_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        ' Set before the HintEnabled check so DisplayedText reflects focus even when hints are
        ' off.
        Me.Pfocused = True
        If Not Me.txtboxOpen Then
            Return
        End If

        '获取焦点后若显示的是提示文本，则清空文本
        If Me.hintReady Then
            ' Text is cleared only when no real input was recorded, so a value typed earlier
            ' survives a later refocus. Clearing the hint here also means KeyPress length checks
            ' see an empty box.
            If Not Me.hasInput Then
                Me.Text = ""
                Me.ForeColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' 控件失去焦点事件
    ''' </summary>
    Private Sub Txt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus

        Me.Pfocused = False  '控件失去焦点事件处理
        If Not Me.txtboxOpen Then
            Return
        End If

        '文本失去焦点后，文本若为空则置位提示文本
        If Me.hintReady Then
            ' Any non-empty text counts as input. An empty box is refilled with the hint in silver
            ' so it reads as a placeholder.
            If Len(Me.Text) > 0 Then
                Me.hasInput = True
            Else
                Me.hasInput = False
                Me.Text = Me.txtbxText       '文本框提示文本赋值
                Me.ForeColor = Color.Silver   '文字颜色
            End If
        End If
    End Sub

    ''' <summary>
    ''' 控件句柄创建后显示提示文本
    ''' </summary>
    Private Sub Txt_HandleCreated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleCreated

        If Not Me.txtboxOpen Then
            Return
        End If

        ' With an empty hint the current text is kept and shown in black, so no placeholder
        ' appears.
        If Len(Me.txtbxText) > 0 Then
            Me.Text = Me.txtbxText
            Me.ForeColor = Color.Silver
            Me.hintReady = True
        Else
            Me.Text = Me.Text
            Me.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' 文本框键盘事件，根据数据类型限制输入
    ''' </summary>
    Private Sub txtKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Dim st As String
        ' Setting e.Handled to True cancels the keystroke; leaving it False lets the base text box
        ' insert the character.
        Select Case Me.DataType

            Case TextDataType.Normal '正常值，不需要进行验证

            Case TextDataType.IntNumber '如果是整数类型

                ' Digits, backspace (Chr(8)) and minus are the candidate keys. Minus is refused
                ' once the box has any text, so it can only be typed as the first character.
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8) Or CStr(e.KeyChar) = "-" Then
                    If CStr(e.KeyChar) = "-" And Me.Text.Length > 0 Then
                        e.Handled = True
                    ElseIf CStr(e.KeyChar) = "." And InStr(Me.Text, ".") > 0 Then
                        e.Handled = True
                    ElseIf CStr(e.KeyChar) = "." Then
                        If Me.Text.Length > 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    ElseIf (Me.Text = Resources2.ResourceStrings.zuo(3744) Or Me.Text = Resources2.ResourceStrings.zuo(19096)) And CStr(e.KeyChar) = Resources2.ResourceStrings.zuo(3744) Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) _
                    Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                    ' Blocks every other printable character. Control characters such as Ctrl+C or
                    ' Ctrl+V fall into none of these categories, so they stay unhandled and the
                    ' shortcuts keep working.
                    e.Handled = True
                End If

            Case TextDataType.Number '如果是数字类型

                ' Same as IntNumber, plus a decimal point.
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8) Or CStr(e.KeyChar) = "." Or CStr(e.KeyChar) = "-" Then
                    If CStr(e.KeyChar) = "-" And Me.Text.Length > 0 Then
                        e.Handled = True
                    ElseIf CStr(e.KeyChar) = "." And InStr(Me.Text, ".") > 0 Then
                        e.Handled = True
                    ElseIf CStr(e.KeyChar) = "." Then
                        ' A point is accepted only if the box already has text and no point yet.
                        ' For "12" the key "." is accepted; for "1.2" or an empty box it is
                        ' refused.
                        If Me.Text.Length > 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    ElseIf (Me.Text = Resources2.ResourceStrings.zuo(3744) Or Me.Text = Resources2.ResourceStrings.zuo(19096)) And CStr(e.KeyChar) = Resources2.ResourceStrings.zuo(3744) Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) _
                    Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                    e.Handled = True
                End If

            Case TextDataType.IP '如果是IP类型

                st = Me.Text
                ' The candidate is the current text with the key appended at the end, regardless
                ' of caret position, and is validated before the key is allowed.
                st = st & e.KeyChar.ToString()
                ' If the candidate fails validation, any printable key is refused. Control keys,
                ' backspace included, are not blocked here.
                If Not Me.CheckAddress(st) Then
                    If Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) _
                        Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                        e.Handled = True
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8) Or CStr(e.KeyChar) = "." Then
                    ' A point cannot start the address; digits and backspace are otherwise
                    ' accepted once the candidate passes CheckAddress.
                    If CStr(e.KeyChar) = "." Then
                        If Me.Text.Length > 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    ElseIf Me.Text = Resources2.ResourceStrings.zuo(3744) And CStr(e.KeyChar) = Resources2.ResourceStrings.zuo(3744) Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Or Char.IsLower(e.KeyChar) Or Char.IsNumber(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) _
                    Or Char.IsSeparator(e.KeyChar) Or Char.IsSymbol(e.KeyChar) Or Char.IsUpper(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
                    e.Handled = True
                End If

        End Select

    End Sub

    ''' <summary>
    ''' 检查IP地址的格式
    ''' </summary>
    ''' <param name="address">IP地址文本</param>
    Private Function CheckAddress(ByVal address As String) As Boolean
        ' An empty string counts as valid so the first keystroke can be checked.
        If address = "" Then
            Return True
        End If

        ' Splitting "192.168." gives "192", "168" and an empty last part, which the loop accepts
        ' as a part still being typed. A fifth part ("1.2.3.4.5") is refused here.
        Dim parts As String() = address.Split("."c)
        If parts.Length > 4 Then
            Return False
        End If

        For i As Integer = 0 To parts.Length - 1
            ' Val reads the leading number of the part, so "300" fails at once.
            If parts(i) = "" Or Val(parts(i)) > 255 Then
                If Val(parts(i)) > 255 Then
                    Return False
                End If
                ' An empty part is allowed only when the part before it is non-empty. "1.." fails
                ' on its second empty part, and ".1" fails because its first part is empty.
                If i > 0 Then
                    If parts(i - 1) = "" Then
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 添加右键菜单
    ''' </summary>
    ''' <param name="iReadOnly">是否显示右键菜单</param>
    Private Sub AddRMenu(ByVal iReadOnly As Boolean)

        '添加右键菜单
        If iReadOnly = True Then
            ' Clearing first keeps the items from being listed twice when the menu is enabled
            ' again after being disabled.
            Me.contextMenuText.Items.Clear()
            AddHandler Me.tsmiPaste.Click, AddressOf TsmiPaste_Click
            Me.contextMenuText.Items.Add(Me.tsmiPaste)
            AddHandler Me.tsmiCut.Click, AddressOf TsmiCut_Click
            Me.contextMenuText.Items.Add(Me.tsmiCut)
            AddHandler Me.tsmiCopy.Click, AddressOf TsmiCopy_Click
            Me.contextMenuText.Items.Add(Me.tsmiCopy)
            AddHandler Me.tsmiSelectAll.Click, AddressOf TsmiSelectAll_Click
            Me.contextMenuText.Items.Add(Me.tsmiSelectAll)
            AddHandler Me.tsmiUndo.Click, AddressOf TsmiUndo_Click
            Me.contextMenuText.Items.Add(Me.tsmiUndo)
            Me.ContextMenuStrip = Me.contextMenuText
        Else
            ' Detaching the handlers pairs with the AddHandler calls above, so re-enabling the
            ' menu does not fire each action twice.
            RemoveHandler Me.tsmiPaste.Click, AddressOf TsmiPaste_Click
            RemoveHandler Me.tsmiCut.Click, AddressOf TsmiCut_Click
            RemoveHandler Me.tsmiCopy.Click, AddressOf TsmiCopy_Click
            RemoveHandler Me.tsmiSelectAll.Click, AddressOf TsmiSelectAll_Click
            RemoveHandler Me.tsmiUndo.Click, AddressOf TsmiUndo_Click
            ' The items stay in contextMenuText; only the strip is removed from the control.
            Me.ContextMenuStrip = Nothing '禁用所有右键菜单项
        End If

    End Sub

    ''' <summary>
    ''' 右键菜单粘贴
    ''' </summary>
    Private Sub TsmiPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each menu action sends the matching keyboard shortcut instead of calling the text box
        ' methods, so the base control's own handling performs the edit.
        SendKeys.Send("^v")
    End Sub

    ''' <summary>
    ''' 右键菜单剪切
    ''' </summary>
    Private Sub TsmiCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendKeys.Send("^x")
    End Sub
    ''' <summary>
    ''' 右键菜单复制
    ''' </summary>
    Private Sub TsmiCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendKeys.Send("^c")
    End Sub
    ''' <summary>
    ''' 右键菜单全选
    ''' </summary>
    Private Sub TsmiSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendKeys.Send("^a")
    End Sub

    ''' <summary>
    ''' 右键菜单撤销
    ''' </summary>
    Private Sub TsmiUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SendKeys.Send("^z")
    End Sub

    ''' <summary>
    ''' 文本的数据类型
    ''' </summary>
    Public Enum TextDataType As Integer

        ''' <summary>
        ''' Numbering starts at 1, which matches the DefaultValue(1) on DataType meaning Normal.
        ''' </summary>
        Normal = 1 '正常值，不需要进行验证
        IntNumber = 2 '整数，可包含负数
        Number = 3 '浮点型，可包含负数
        IP = 4 'IP地址

    End Enum

End Class

End Namespace
