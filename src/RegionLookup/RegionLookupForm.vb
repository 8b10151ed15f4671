Imports App.Sales.Connections
Imports DataAccess5

Namespace RegionLookup
    ''' <summary>
    ''' Lists the province codes (Records.CodeRecord) that DataAccess5.DatabaseGateway reads.
    ''' </summary>
    Friend Class RegionLookupForm
        Inherits System.Windows.Forms.Form

        Friend WithEvents DataGridView1 As New DataGridView()

        Public Sub New()
            Me.ClientSize = New Size(420, 480)
            Me.StartPosition = FormStartPosition.CenterParent
            ' The grid fills the form and is view-only. AllowUserToAddRows False removes the blank
            ' new-row line at the bottom.
            DataGridView1.Dock = DockStyle.Fill
            DataGridView1.ReadOnly = True
            DataGridView1.AllowUserToAddRows = False
            DataGridView1.BackgroundColor = Color.White
            Me.Controls.Add(DataGridView1)
        End Sub

        Private Sub RegionLookupForm_Load(sender As Object, e As EventArgs) Handles Me.Load
            Dim connector As New DatabaseConnector(cw.ln.LoadMode.MySql)
            connector.MySqlLink.ApplySettings(New Config.ResourceLoader())
            ' The table is bound only if the connection opened. On failure the grid stays empty
            ' and no error is shown. TryClose runs in both cases.
            If connector.TryOpen() Then
                DataGridView1.DataSource = DatabaseGateway.BuildTable(connector.GetMySqlConnection())
            End If
            connector.TryClose()
        End Sub
    End Class
End Namespace
