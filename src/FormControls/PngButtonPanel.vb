' Wraps a text box and an image button so that a button mouse click or Enter in the box raises the
' same three parameterless events, in the fixed order Click, GetDataEvent, ActionRequested.
Namespace FormControls
    Friend Class PngButtonPanel

        Private _inputText As String = ""
        Private _caption As String = ""

        ''' <summary>
        ''' Shadows hides the inherited Click, so subscribers get this argument-less event instead.
        ''' </summary>
        Public Shadows Event Click As ActionCallback
        Friend Delegate Sub ActionCallback() '定义事件类型
        Public Event GetDataEvent As ActionCallback
        Public Event ActionRequested As ActionCallback

        Public Function GetInputText() As String
            Return InputText
        End Function

        Public Sub SetInputText(ByVal value As String)
            InputText = value
        End Sub

        Public Sub SetCaption(ByVal value As String)
            Caption = value
        End Sub

        ''' <summary>
        ''' The getter reads DisplayedText while the setter writes Text, two different members of
        ''' MyTextBox1.
        ''' </summary>
        Public Property InputText() As String
            Get
                Return MyTextBox1.DisplayedText
            End Get
            Set(ByVal value As String)
                MyTextBox1.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Caption has no storage of its own; it lives in the text box's HintText.
        ''' </summary>
        Public Property Caption() As String
            Get
                Return MyTextBox1.HintText
            End Get
            Set(ByVal value As String)
                MyTextBox1.HintText = value
            End Set
        End Property

        Public Sub FocusInputBox()
            MyTextBox1.Focus()
        End Sub

        Private Sub PngButton1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PngButton1.MouseClick
            RaiseEvent Click() '执行
            RaiseEvent GetDataEvent()
            RaiseEvent ActionRequested()
        End Sub

        Private Sub MyTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyTextBox1.KeyPress
            ' Chr(13) is the carriage return sent for Enter; marking it handled keeps the text box
            ' from processing it.
            If e.KeyChar = Chr(13) Then
                e.Handled = True
                RaiseEvent Click() '执行
                RaiseEvent GetDataEvent()
                RaiseEvent ActionRequested()
            End If
        End Sub
    End Class
End Namespace
