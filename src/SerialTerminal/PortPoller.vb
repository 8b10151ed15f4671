Namespace SerialTerminal
''' <summary>
''' Mono on Linux never raises SerialPort.DataReceived. There this timer stands in for the event:
''' while the port is open and holds bytes, it calls the form's own DataReceived handler on the
''' form's thread. Elsewhere it stays off and the event does the work.
''' </summary>
Friend Class PortPoller
    Inherits System.ComponentModel.Component

    Private WithEvents PollTimer As New System.Windows.Forms.Timer()
    Private ReadOnly port As System.IO.Ports.SerialPort
    Private ReadOnly handler As System.IO.Ports.SerialDataReceivedEventHandler

    Private Sub New(ByVal port As System.IO.Ports.SerialPort, ByVal handler As System.IO.Ports.SerialDataReceivedEventHandler)
        Me.port = port
        Me.handler = handler
        PollTimer.Interval = 50
        PollTimer.Enabled = Type.GetType("Mono.Runtime") IsNot Nothing
    End Sub

    Public Shared Sub Attach(ByVal container As System.ComponentModel.IContainer, ByVal port As System.IO.Ports.SerialPort, ByVal handler As System.IO.Ports.SerialDataReceivedEventHandler)
        container.Add(New PortPoller(port, handler))
    End Sub

    Private Sub PollTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles PollTimer.Tick
        If port.IsOpen AndAlso port.BytesToRead > 0 Then
            PollTimer.Stop()
            Try
                handler(port, Nothing)
            Finally
                PollTimer.Start()
            End Try
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then PollTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
