' Fills three pick lists in the background and looks up a value for each selection. On load the
' form runs its initialization and starts the background worker. When the worker completes, three
' drop-downs are refilled from arrays held in fields. Choosing an entry in ComboBox1 or ComboBox2
' opens a MySQL connector built from _dataSource2, looks up a value and writes it to TextBox1 or
' TextBox5. F4 runs InvokeStep, and closing the form clears a shared ChartBound flag.
Namespace App.Designer
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents TextBox8 As Widgets3.PromptTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As Widgets3.PromptTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As Widgets3.PromptTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MtSplitter1 As SplitterControls.ThreeDSplitter
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' The flag is set back to False on every close, whatever path closed the form.
        Global.App.Courier.MainForm.ChartBound = False
    End Sub

    Private Sub HandleFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' With KeyPreview on, the form sees key presses before the focused control, so F4 reaches
        ' HandleKeyDown from any child control.
        Me.KeyPreview = True
        InvokeInitialization(Me)
        GetBackgroundWorker1(Me).WorkerReportsProgress = True
        GetBackgroundWorker1(Me).WorkerSupportsCancellation = True
        ' RunWorkerAsync throws on a worker that is already running, so the IsBusy check guards
        ' the start.
        If Not GetBackgroundWorker1(Me).IsBusy Then
            GetBackgroundWorker1(Me).RunWorkerAsync()
        End If
    End Sub

    Private Sub HandleKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F4 Then
            InvokeStep(Me)
            e.Handled = True
        End If
    End Sub

    Private Sub HandleWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _backgroundWorker1.RunWorkerCompleted
        Dim txt As String = ""
        ' The current text is saved before Items.Clear and put back afterwards, so a typed or
        ' chosen value survives the refill even when the new list lacks it.
        txt = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        ' The blank first entry lets the user pick an empty value, which the selection handlers
        ' treat as clearing the target box.
        Me.ComboBox1.Items.Add("")
        If _isPending Then
            If _isPending Then
                ' UBound is inclusive, so an array with upper bound 2 adds three names, giving
                ' four entries with the blank. When _isPending is False, only the blank is listed.
                For i As Long = 0 To UBound(_nameList)
                    Me.ComboBox1.Items.Add(CType(_nameList, Object())(i))
                Next
            End If
        End If
        Me.ComboBox1.Text = txt

        txt = ""
        ' The second list follows the same pattern, using _cachedState when _isCached is True.
        txt = Me.ComboBox2.Text
        Me.ComboBox2.Items.Clear()
        Me.ComboBox2.Items.Add("")
        If _isCached Then
            If _isCached Then
                For j As Long = 0 To UBound(_cachedState)
                    Me.ComboBox2.Items.Add(CType(_cachedState, Object())(j))
                Next
            End If
        End If
        Me.ComboBox2.Text = txt

        txt = ""
        ' The third list uses _loadedState when _isDirty is True.
        txt = Me.TextBox4.Text
        Me.TextBox4.Items.Clear()
        Me.TextBox4.Items.Add("")
        If _isDirty Then
            If _isDirty Then
                For k As Long = 0 To UBound(_loadedState)
                    Me.TextBox4.Items.Add(CType(_loadedState, Object())(k))
                Next
            End If
        End If
        Me.TextBox4.Text = txt
    End Sub

    Private Sub HandleKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress

    End Sub

    Private Sub HandleCopyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' An empty choice clears TextBox1 without opening any connection.
        If Me.ComboBox1.Text = "" Then
            Me.TextBox1.Text = ""
        Else
            Dim pm As New Global.App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
            ' Link settings are applied before OpenConnector. CloseConnector then runs once the
            ' lookup has returned.
            ApplyLinkSettings(pm.MySqlLink, _dataSource2)
            OpenConnector(pm)
            ' Surrounding spaces are trimmed before the lookup. The lookup result is passed
            ' through GetEmployeeNumber before it is shown.
            Me.TextBox1.Text = GetEmployeeNumber(LookupEfValue(Trim(Me.ComboBox1.Text), ConnectionOf(pm)))
            CloseConnector(pm)
        End If
    End Sub

    Private Sub HandleRefreshClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If Me.ComboBox2.Text = "" Then
            Me.TextBox5.Text = ""
        Else
            Dim pm As New Global.App.Sales.Connections.DatabaseConnector(cw.ln.LoadMode.MySql)
            ApplyLinkSettings(pm.MySqlLink, _dataSource2)
            OpenConnector(pm)
            ' This mirrors the ComboBox1 handler, passing the lookup result through GetBranchCode
            ' and writing it into TextBox5.
            Me.TextBox5.Text = GetBranchCode(ComputeEdValue(Trim(Me.ComboBox2.Text), ConnectionOf(pm)))
            CloseConnector(pm)
        End If
    End Sub

End Class
End Namespace
