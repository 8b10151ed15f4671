Namespace BSAsyncDialog
    Friend Class AsyncBaseDialog
        Inherits System.Windows.Forms.Form

        Private _busyPanel As ProgressViews.ProgressForm

        ''' <summary>
        ''' The busy panel is created and bound to this dialog on first use, then reused. Each call
        ''' brings it to the front and sets it running. EndAsyncIndication only stops it, and does
        ''' nothing before the first Begin call.
        ''' </summary>
        Protected Sub BeginAsyncIndication()
            If _busyPanel Is Nothing Then
                _busyPanel = New ProgressViews.ProgressForm()
                _busyPanel.BindTarget(Me)
                Me.Controls.Add(_busyPanel)
            End If
            _busyPanel.InvokeBoundMethod()
            _busyPanel.BringToFront()
            _busyPanel.SetRunning(True)
        End Sub

        Protected Sub EndAsyncIndication()
            If _busyPanel IsNot Nothing Then
                _busyPanel.SetRunning(False)
            End If
        End Sub

    End Class
End Namespace
