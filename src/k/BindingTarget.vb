Namespace k
    ''' <summary>
    ''' Tab page that embeds a form as a borderless child filling the page. The tab caption follows
    ''' the form's Text, and the page removes and disposes itself when the form closes.
    ''' </summary>
    Friend Class BindingTarget
        Inherits TabPage

        Private ReadOnly _hostedForm As Form

        Public Sub New(ByVal form As Form)
            MyBase.New(form.Text)
            _hostedForm = form
            ' A form must stop being top-level before it can go into another control's Controls;
            ' Controls.Add throws otherwise.
            form.TopLevel = False
            form.FormBorderStyle = FormBorderStyle.None
            form.Dock = DockStyle.Fill
            Controls.Add(form)
            AddHandler form.TextChanged, AddressOf OnHostedFormTextChanged
            AddHandler form.FormClosed, AddressOf OnHostedFormClosed
            form.Show()
        End Sub

        Public ReadOnly Property HostedForm As Form
            Get
                Return _hostedForm
            End Get
        End Property

        Public Shared Function Host(ByVal pages As TabControl.TabPageCollection, ByVal form As Form) As BindingTarget
            ' Looks for an existing page hosting this same form instance, compared by reference.
            ' Hosting the form again then selects its tab instead of adding a second one.
            Dim page As BindingTarget = pages.OfType(Of BindingTarget)().FirstOrDefault(Function(p) p.HostedForm Is form)
            If page Is Nothing Then
                page = New BindingTarget(form)
                pages.Add(page)
            End If
            page.Activate(pages)
            Return page
        End Function

        Public Sub Activate(ByVal pages As TabControl.TabPageCollection)
            ' Parent is cast without a check. The Contains guard relies on the collection
            ' belonging to the TabControl that is this page's parent.
            If pages.Contains(Me) Then
                DirectCast(Parent, TabControl).SelectedTab = Me
            End If
        End Sub

        Public Sub CloseForm()
            _hostedForm.Close()
        End Sub

        Private Sub OnHostedFormTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Text = _hostedForm.Text
        End Sub

        Private Sub OnHostedFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
            Dim owner As TabControl = TryCast(Parent, TabControl)
            If owner IsNot Nothing Then
                ' Mono moves neither the selection nor the focus off a page it removes, and fails on
                ' them later: both leave the page first.
                Dim index As Integer = owner.TabPages.IndexOf(Me)
                ' Example: closing the selected page at index 2 selects index 1. At index 0 with
                ' three tabs it selects index 1, the next page, which becomes index 0 after
                ' removal. As the only page, the selection goes to -1.
                If owner.SelectedIndex = index Then owner.SelectedIndex = If(index > 0, index - 1, If(owner.TabCount > 1, 1, -1))
                owner.Focus()
                owner.TabPages.Remove(Me)
            End If
            ' Runs even if the page was never placed in a TabControl.
            Dispose()
        End Sub
    End Class
End Namespace
