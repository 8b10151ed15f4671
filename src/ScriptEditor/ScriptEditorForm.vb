' Provides a window for browsing, editing, evaluating and saving scripts stored in a MySQL
' database. Two background workers fill the list view: the first loads every script name, and the
' second loads only the names that match the search box. Both workers leave their results in the
' shared scriptNames and loadSucceeded fields, and their completion handlers read those fields on
' the UI thread. Clicking a list entry loads that script into the rich text box and sets
' currentScriptName, which decides whether Save updates in place or asks for a name first. Each
' database action builds its own connector, applies settings from the form's one ResourceLoader,
' and calls TryClose when it is done.
Imports App.Dialogs
Imports App.Dialogs2
Imports App.Sales.Connections
Imports App.Textbooks
Imports AppStorage
Imports Config
Imports OdeToCode.Utility
Imports Resources2
Imports ScriptData
Imports SyntaxHighlighting

Namespace ScriptEditor
Partial Friend Class ScriptEditorForm

    ''' <summary>
    ''' Passed to the loader calls in both workers and read by both completion handlers, which only
    ''' touch it when loadSucceeded is True.
    ''' </summary>
    Private scriptNames As String()
    ''' <summary>
    ''' Both workers reset this to False before they open a connection, so a failed open leaves the
    ''' list empty instead of showing stale names. Both workers share it, so a completion handler
    ''' sees whatever the last load wrote.
    ''' </summary>
    Private loadSucceeded As Boolean
    ''' <summary>
    ''' Empty means the editor holds an unnamed script, so Save asks for a name instead of updating
    ''' a record in place.
    ''' </summary>
    Private currentScriptName As String = ""
    ''' <summary>
    ''' This one loader supplies the connection settings for every connector the form creates.
    ''' </summary>
    Private resourceLoader As ResourceLoader = New ResourceLoader

    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    ''' <summary>
    ''' Clears ItemBound on the host's main form when the editor closes. The CType throws if the
    ''' host form is not that type.
    ''' </summary>
    Private Sub ScriptEditorForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CType(d.AppContext.FormHost.BSForm, App.Courier.MainForm).ItemBound = False
    End Sub

    ''' <summary>
    ''' Starts the full name load off the UI thread. The IsBusy check avoids the exception
    ''' RunWorkerAsync raises while the worker is still running.
    ''' </summary>
    Private Sub ScriptEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        If Not Me.BackgroundWorker1.IsBusy Then
            Me.BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a pool thread, so it touches no controls. It only fills the shared fields, and
    ''' RunWorkerCompleted reads them on the UI thread. TryClose is called whether or not the open
    ''' succeeded.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
        connector.MySqlLink.ApplySettings(resourceLoader)
        loadSucceeded = False
        If connector.TryOpen() Then
            loadSucceeded = ScriptDataAccess.LoadScriptNames(scriptNames, connector.GetMySqlConnection())
        End If
        connector.TryClose()
    End Sub

    Private Sub BackgroundWorker2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ' The search text belongs to a control, so it is read through Invoke on the UI thread and
        ' then trimmed before it is used as the filter.
        Dim filter As String = CStr(Me.Invoke(New Func(Of String)(AddressOf BsInquireText1.GetInputText))).Trim()
        Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
        connector.MySqlLink.ApplySettings(resourceLoader)
        loadSucceeded = False
        If connector.TryOpen() Then
            loadSucceeded = ScriptDataAccess.LoadFilteredNames(scriptNames, filter, connector.GetMySqlConnection())
        End If
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, so a failed load shows an empty list rather than the old
    ''' names.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.ListView1.Items.Clear()
        If loadSucceeded Then
            ' UBound gives the last index, so three loaded names give i from 0 to 2 and one list
            ' item each.
            For i As Long = 0 To UBound(scriptNames)
                Dim item As ListViewItem = New ListViewItem(scriptNames(i))
                Me.ListView1.Items.Add(item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Colours a copy of the text in an unseen RichTextBox, then copies the result back as Rtf.
    ''' Replacing the Rtf moves the caret, so the selection saved first is put back afterwards.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        Dim tempBox As RichTextBox = New RichTextBox
        ' Kept as Long and narrowed with CInt when it is restored.
        Dim selStart As Long = Me.RichTextBox1.SelectionStart
        Dim selLength As Long = Me.RichTextBox1.SelectionLength
        tempBox.Text = Me.RichTextBox1.Text
        Dim highlighter As CSyntax = New CSyntax
        highlighter.HighLightRichEdit(tempBox)
        ' Mono's RichTextBox reads the last paragraph mark of its own Rtf as one more line end, so
        ' that mark is dropped; an empty text has nothing to colour and is left as it is.
        If tempBox.TextLength > 0 Then Me.RichTextBox1.Rtf = System.Text.RegularExpressions.Regex.Replace(tempBox.Rtf, "\\par\s*}\s*$", "}")
        Me.RichTextBox1.SelectionStart = CInt(selStart)
        Me.RichTextBox1.SelectionLength = CInt(selLength)
    End Sub

    Private Sub btnRunScript_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRunScript.Click
        Try
            ' Evaluates the whole editor text as one expression to a Double. Any exception during
            ' evaluation is caught and replaced by a fixed message in TextBox1.
            Dim result As Double = Evaluator.EvalToDouble(Me.RichTextBox1.Text)
            Me.TextBox1.Text = ResourceStrings.GetString(63928) & result.ToString()
        Catch ex As Exception
            Me.TextBox1.Text = ResourceStrings.GetString(63942)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the name as well as the text, so the next Save treats the content as a new script and
    ''' asks for a name.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        currentScriptName = ""
        Me.RichTextBox1.Text = ""
        Me.Label1.Text = ""
    End Sub

    ''' <summary>
    ''' Each edit button sends a key sequence taken from the resource table. SendKeys delivers it to
    ''' whichever control has focus at that moment.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        SendKeys.Send(ResourceStrings.GetString(19062))
    End Sub

    Private Sub btnCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCut.Click
        SendKeys.Send(ResourceStrings.GetString(19038))
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        SendKeys.Send(ResourceStrings.GetString(19046))
    End Sub

    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        SendKeys.Send(ResourceStrings.GetString(19054))
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        SendKeys.Send(ResourceStrings.GetString(19070))
    End Sub

    ''' <summary>
    ''' A left click with a selection loads a script. The first column of the first selected item is
    ''' the lookup name, and a blank name is skipped. Setting the editor text fires TextChanged,
    ''' which highlights the loaded content.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        If e.Button = MouseButtons.Left Then
            If Me.ListView1.SelectedItems.Count <> 0 Then
                Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
                connector.MySqlLink.ApplySettings(resourceLoader)
                If connector.TryOpen() Then
                    Dim scriptName As String = ""
                    scriptName = Me.ListView1.SelectedItems(0).SubItems(0).Text
                    If scriptName.Trim() <> "" Then
                        Dim script As TextbookInfo = New TextbookInfo
                        ' The record's name, not the clicked text, becomes currentScriptName, so a
                        ' later Save updates that record.
                        script = ScriptDataAccess.FindScriptRecord(scriptName, connector.GetMySqlConnection())
                        Me.RichTextBox1.Text = script.JiaoBenNeiRong
                        currentScriptName = script.JiaoBenMingCheng
                        Me.Label1.Text = script.JiaoBenMingCheng
                    End If
                End If
                ' Called even when the open failed, just as in the workers.
                connector.TryClose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' With a current name, the editor text overwrites that record by name. Without one, the user
    ''' is asked for a name, and the save then follows the same steps as Save As.
    ''' </summary>
    Private Sub SaveEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If currentScriptName <> "" Then
            Dim script As TextbookInfo = New TextbookInfo
            script.JiaoBenMingCheng = currentScriptName
            script.JiaoBenNeiRong = Me.RichTextBox1.Text
            ' UpdateScriptRecord writes through the shared SecondaryBuffer, which nothing opens; the
            ' update runs on an opened connection, keyed by the name, as on the other save paths.
            Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
            connector.MySqlLink.ApplySettings(resourceLoader)
            ' Because of AndAlso, UpdateEntity only runs on an opened connection. A failed open
            ' shows the same failure dialog as a failed update.
            If connector.TryOpen() AndAlso ScriptDataAccess.UpdateEntity(script, currentScriptName, connector.GetMySqlConnection()) Then
                Dim ok As DraggableForm = New DraggableForm(ResourceStrings.GetString(62760), ResourceStrings.GetString(3560))
                ok.ShowDialog()
            Else
                Dim failed As DraggableForm = New DraggableForm(ResourceStrings.GetString(63956), ResourceStrings.GetString(3560))
                failed.ShowDialog()
            End If
            connector.TryClose()
        Else
            ' After the entry dialog closes, the name is read from LocalStorage.ProductText. A
            ' blank or all-space value ends the save with no message.
            Dim f As es.ValidatedEntryForm = New es.ValidatedEntryForm
            f.ShowDialog()
            If LocalStorage.ProductText.Trim() <> "" Then
                Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
                connector.MySqlLink.ApplySettings(resourceLoader)
                If connector.TryOpen() Then
                    ' An existing name is overwritten rather than duplicated. Only a new record
                    ' needs the list reloaded, since an update leaves the set of names unchanged.
                    If ScriptDataAccess.ScriptExists(LocalStorage.ProductText.Trim(), connector.GetMySqlConnection()) Then
                        Dim script As TextbookInfo = New TextbookInfo
                        script.JiaoBenMingCheng = LocalStorage.ProductText.Trim()
                        script.JiaoBenNeiRong = Me.RichTextBox1.Text
                        If ScriptDataAccess.UpdateEntity(script, LocalStorage.ProductText.Trim(), connector.GetMySqlConnection()) Then
                            currentScriptName = LocalStorage.ProductText.Trim()
                            Me.Label1.Text = LocalStorage.ProductText.Trim()
                            Dim ok As DraggableForm = New DraggableForm(ResourceStrings.GetString(62760), ResourceStrings.GetString(3560))
                            ok.ShowDialog()
                        Else
                            Dim failed As DraggableForm = New DraggableForm(ResourceStrings.GetString(63956), ResourceStrings.GetString(3560))
                            failed.ShowDialog()
                        End If
                    Else
                        Dim script As TextbookInfo = New TextbookInfo
                        script.JiaoBenMingCheng = LocalStorage.ProductText.Trim()
                        script.JiaoBenNeiRong = Me.RichTextBox1.Text
                        If ScriptDataAccess.SaveEntity(script, connector.GetMySqlConnection()) Then
                            currentScriptName = LocalStorage.ProductText.Trim()
                            Me.Label1.Text = LocalStorage.ProductText.Trim()
                            ' Reloads the full list so the new name shows up. The reload runs in
                            ' the background while the success dialog below is open.
                            Me.BackgroundWorker1.WorkerReportsProgress = True
                            Me.BackgroundWorker1.WorkerSupportsCancellation = True
                            If Not Me.BackgroundWorker1.IsBusy Then
                                Me.BackgroundWorker1.RunWorkerAsync()
                            End If
                            Dim ok As DraggableForm = New DraggableForm(ResourceStrings.GetString(62760), ResourceStrings.GetString(3560))
                            ok.ShowDialog()
                        Else
                            Dim failed As DraggableForm = New DraggableForm(ResourceStrings.GetString(63956), ResourceStrings.GetString(3560))
                            failed.ShowDialog()
                        End If
                    End If
                End If
                connector.TryClose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always asks for a name, so the editor text can be stored under a different one. An existing
    ''' name is updated and a new one is inserted. On success the editor switches to that name, so
    ''' later plain Saves go to the new record.
    ''' </summary>
    Private Sub SaveAs(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        Dim f As es.ValidatedEntryForm = New es.ValidatedEntryForm
        f.ShowDialog()
        If LocalStorage.ProductText.Trim() <> "" Then
            Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
            connector.MySqlLink.ApplySettings(resourceLoader)
            If connector.TryOpen() Then
                If ScriptDataAccess.ScriptExists(LocalStorage.ProductText.Trim(), connector.GetMySqlConnection()) Then
                    Dim script As TextbookInfo = New TextbookInfo
                    script.JiaoBenMingCheng = LocalStorage.ProductText.Trim()
                    script.JiaoBenNeiRong = Me.RichTextBox1.Text
                    If ScriptDataAccess.UpdateEntity(script, LocalStorage.ProductText.Trim(), connector.GetMySqlConnection()) Then
                        currentScriptName = LocalStorage.ProductText.Trim()
                        Me.Label1.Text = LocalStorage.ProductText.Trim()
                        Dim ok As DraggableForm = New DraggableForm(ResourceStrings.GetString(62760), ResourceStrings.GetString(3560))
                        ok.ShowDialog()
                    Else
                        Dim failed As DraggableForm = New DraggableForm(ResourceStrings.GetString(63956), ResourceStrings.GetString(3560))
                        failed.ShowDialog()
                    End If
                Else
                    Dim script As TextbookInfo = New TextbookInfo
                    script.JiaoBenMingCheng = LocalStorage.ProductText.Trim()
                    script.JiaoBenNeiRong = Me.RichTextBox1.Text
                    If ScriptDataAccess.SaveEntity(script, connector.GetMySqlConnection()) Then
                        currentScriptName = LocalStorage.ProductText.Trim()
                        Me.Label1.Text = LocalStorage.ProductText.Trim()
                        Me.BackgroundWorker1.WorkerReportsProgress = True
                        Me.BackgroundWorker1.WorkerSupportsCancellation = True
                        If Not Me.BackgroundWorker1.IsBusy Then
                            Me.BackgroundWorker1.RunWorkerAsync()
                        End If
                        Dim ok As DraggableForm = New DraggableForm(ResourceStrings.GetString(62760), ResourceStrings.GetString(3560))
                        ok.ShowDialog()
                    Else
                        Dim failed As DraggableForm = New DraggableForm(ResourceStrings.GetString(63956), ResourceStrings.GetString(3560))
                        failed.ShowDialog()
                    End If
                End If
            End If
            ' Called whether or not the open succeeded, but only when a name was entered.
            connector.TryClose()
        End If
    End Sub

    ''' <summary>
    ''' An empty search box reloads every name through the first worker, and any other text runs the
    ''' filtered load on the second. A request that arrives while that worker is still busy is
    ''' dropped.
    ''' </summary>
    Private Sub BsInquireText1_ActionRequested() Handles BsInquireText1.ActionRequested
        If BsInquireText1.GetInputText().Trim() = "" Then
            Me.BackgroundWorker1.WorkerReportsProgress = True
            Me.BackgroundWorker1.WorkerSupportsCancellation = True
            If Not Me.BackgroundWorker1.IsBusy Then
                Me.BackgroundWorker1.RunWorkerAsync()
            End If
        Else
            Me.BackgroundWorker2.WorkerReportsProgress = True
            Me.BackgroundWorker2.WorkerSupportsCancellation = True
            If Not Me.BackgroundWorker2.IsBusy Then
                Me.BackgroundWorker2.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Performs the same rebuild as the first worker's handler, reading the fields that the
    ''' filtered load has just filled.
    ''' </summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        Me.ListView1.Items.Clear()
        If loadSucceeded Then
            For i As Long = 0 To UBound(scriptNames)
                Dim item As ListViewItem = New ListViewItem(scriptNames(i))
                Me.ListView1.Items.Add(item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Deletes the first selected script after the user confirms, then reloads the full name list.
    ''' The inner Try exits quietly if reading the item fails. The outer Try swallows any other
    ''' exception, so no message appears beyond the dialogs shown here.
    ''' </summary>
    Private Sub 删除脚本ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 删除脚本ToolStripMenuItem.Click
        Try
            Dim selectedCount As Long = Me.ListView1.SelectedItems.Count
            If selectedCount <> 0 Then
                Dim scriptName As String = ""
                Try
                    scriptName = Me.ListView1.SelectedItems(0).SubItems(0).Text
                Catch ex As Exception
                    Exit Sub
                End Try
                If scriptName.Trim() <> "" Then
                    Dim connector As DatabaseConnector = New DatabaseConnector(cw.ConnectionOptions.LoadMode.MySql)
                    connector.MySqlLink.ApplySettings(resourceLoader)
                    If connector.TryOpen() Then
                        ' The connection is opened before the user is asked to confirm. It is
                        ' closed at the end whether they confirm or cancel.
                        Dim confirm As ConfirmationDialog = New ConfirmationDialog(ResourceStrings.GetString(63970) & scriptName.Trim(), ResourceStrings.GetString(11628))
                        If confirm.ShowDialog() = DialogResult.OK Then
                            ' Receives only the trimmed name. True leads to the list reload and
                            ' the success dialog, while False shows the failure dialog and leaves
                            ' the list unchanged.
                            If ScriptDataAccess.ExecuteNonQueryCheck(scriptName.Trim(), connector.GetMySqlConnection()) Then
                                Me.BackgroundWorker1.WorkerReportsProgress = True
                                Me.BackgroundWorker1.WorkerSupportsCancellation = True
                                If Not Me.BackgroundWorker1.IsBusy Then Me.BackgroundWorker1.RunWorkerAsync()
                                Dim done As DraggableForm = New DraggableForm(ResourceStrings.GetString(11640), ResourceStrings.GetString(3560))
                                done.ShowDialog()
                            Else
                                Dim failed As DraggableForm = New DraggableForm(ResourceStrings.GetString(11654), ResourceStrings.GetString(3560))
                                failed.ShowDialog()
                            End If
                        End If
                    End If
                    connector.TryClose()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class


End Namespace
