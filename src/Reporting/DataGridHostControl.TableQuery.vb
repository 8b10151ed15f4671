' Runs SQL through a shared MySQL connection and updates a grid-hosting control when loading
' finishes. On worker completion it shows the grid's row count, raises the page-changed callback,
' restarts the timer and closes the connection. QueryData hands its command text and that
' connection to FillTable, which fills a table through a data adapter.
Imports MySql.Data.MySqlClient

Namespace Reporting
Partial Friend Class DataGridHostControl
    Inherits System.Windows.Forms.UserControl

    Private Sub OnLoadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles DataWorker.RunWorkerCompleted

        Label7.Text = "共" & DataGridView1.RowCount.ToString()
        ' Copying the event delegate to a local means the invoke uses the same value that passed
        ' the null check.
        Dim lCallback As ActionCallback = PageChangedEvent
        If lCallback IsNot Nothing Then
            lCallback.Invoke()
        End If
        Timer1.Enabled = True
        Try
            _connection.Close()
        Catch er As Exception
        End Try

    End Sub

    Public Function QueryData(lCmdStr As String) As DataTable
        Dim lrs As String = "select * from "
        Dim mCon As MySqlConnection = _connection
        Dim lDt As DataTable = FillTable(lCmdStr, lrs, mCon)
        Return lDt
    End Function

    Public Function FillTable(lCmdStr As String, lrs As String, mCon As MySqlConnection) As DataTable

        Dim mDs As DataSet
        Dim mDt As DataTable

        Dim mSDA As MySqlDataAdapter
        Dim mCmd As MySqlCommand

        mSDA = New MySqlDataAdapter
        mDs = New DataSet
        mDt = New DataTable
        mCmd = New MySqlCommand(lCmdStr, mCon)
        Try
            mSDA.SelectCommand = mCmd
            ' Fill names its table with lrs, so the next line reads it back by that name; if Fill
            ' throws, the empty table created earlier is returned.
            mSDA.Fill(mDs, lrs)
            mDt = mDs.Tables(lrs)
            FillTable = mDt

        Catch ex As Exception
            Dim lDt As DataTable = mDt
            FillTable = lDt

        End Try
    End Function

End Class
End Namespace
