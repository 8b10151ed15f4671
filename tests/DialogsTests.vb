Imports System.ComponentModel
Imports App.Dialogs
Imports App.Dialogs2
Imports Itboy.Components

Public Class DialogsTests
    ' Runs a modal step; the first message box it opens is read and closed.
    Private Shared Function ReadNextMessageBox(ByVal action As Func(Of Boolean), ByRef message As String) As Boolean
        Dim seen As String = Nothing
        Using timer As New Timer() With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms
                                           If f.GetType().Name = "MessageBoxForm" Then
                                               seen = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                               f.Close()
                                               ' Closing changes Application.OpenForms, so
                                               ' enumeration stops at once.
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            ' The timer is started before the action so it can act while the action is blocked in
            ' the box; seen stays Nothing if no box opened.
            Dim result As Boolean = action()
            message = seen
            Return result
        End Using
    End Function

    <Fact>
    Public Sub ValidatorStopsAtTheFirstFailingControlInTabOrder()
        Dim form As New Form()
        Dim host As New TextBox() With {.TabIndex = 0, .Text = "10.0.0"}
        Dim port As New TextBox() With {.TabIndex = 1, .Text = "70000"}
        ' Port is added first, yet host's error comes first, so the checking order follows
        ' TabIndex, not the collection.
        form.Controls.AddRange(New Control() {port, host})
        Dim v As New Validator(New Container())
        v.SetType(port, ValidationType.Required Or ValidationType.Range)
        v.SetDataType(port, ValidationDataType.Integer)
        v.SetRangeOfLowerBound(port, "1")
        v.SetRangeOfUpperBound(port, "65535")
        v.SetRangeMessage(port, "port range")
        v.SetType(host, ValidationType.Required Or ValidationType.RegularExpression)
        v.SetRegularExpression(host, "\d+(\.\d+){3}")
        v.SetRegularExpressionMessage(host, "host pattern")
        v.SetRequiredMessage(host, "host required")
        form.Show()
        Dim message As String = Nothing
        ' "10.0.0" has three groups where the pattern needs four, so host fails first and port is
        ' never checked.
        Assert.False(ReadNextMessageBox(AddressOf v.Validate, message))
        Assert.Equal("host pattern", message)
        ' A single space gets the required message, not the pattern's.
        host.Text = " "
        Assert.False(ReadNextMessageBox(AddressOf v.Validate, message))
        Assert.Equal("host required", message)
        host.Text = "10.0.0.1"
        ' With host valid, port is checked next, and 70000 lies above the upper bound 65535.
        Assert.False(ReadNextMessageBox(AddressOf v.Validate, message))
        Assert.Equal("port range", message)
        ' With 3306 every check passes, no box opens, and message stays Nothing.
        port.Text = "3306"
        Assert.True(ReadNextMessageBox(AddressOf v.Validate, message))
        Assert.Null(message)
        form.Close()
    End Sub

    <Fact>
    Public Sub EvaluatorComputesAFeeScript()
        ' 10 + 2.5 × 2 = 15; in the second script 2.5 > 1, so IIF gives 8 + 1.5 × 3 = 12.5.
        Assert.Equal(15.0, OdeToCode.Utility.Evaluator.EvalToDouble("10 + (3.5 - 1) * 2"))
        Assert.Equal(12.5, OdeToCode.Utility.Evaluator.EvalToDouble("IIF(2.5 > 1, 8 + (2.5 - 1) * 3, 8)"))
    End Sub

    <Fact>
    Public Sub ConfirmationDialogGivesOkOnlyForItsConfirmButton()
        Dim confirm As New ConfirmationDialog("Delete the record?", "Confirm")
        ' BeginInvoke queues the click until ShowDialog's loop is running.
        AddHandler confirm.Shown, Sub() confirm.BeginInvoke(New Action(AddressOf confirm.CommandLink1.PerformClick))
        Assert.Equal(DialogResult.OK, confirm.ShowDialog())
        Dim closed As New ConfirmationDialog("Delete the record?", "Confirm")
        ' Closing without the confirm button yields No, not Cancel.
        AddHandler closed.Shown, Sub() closed.BeginInvoke(New Action(AddressOf closed.Close))
        Assert.Equal(DialogResult.No, closed.ShowDialog())
    End Sub

    <Fact>
    Public Sub DraggableFormShowsItsTextUnderItsCaption()
        Dim dialog As New DraggableForm("Saved.", "Notice")
        Dim shown As String = Nothing
        AddHandler dialog.Shown, Sub()
                                     ' The label's text counts only when the label is visible, so
                                     ' a hidden label would give "|Notice".
                                     shown = If(dialog.Label1.Visible, dialog.Label1.Text, Nothing) & "|" & dialog.Text
                                     dialog.BeginInvoke(New Action(AddressOf dialog.CommandLink1.PerformClick))
                                 End Sub
        dialog.ShowDialog()
        Assert.Equal("Saved.|Notice", shown)
        Assert.False(dialog.Visible)
    End Sub

    <Fact>
    Public Sub ImageResourcesLoadAsBitmapsAndTheGridImageList()
        Dim skin As Bitmap = Resources.ResourceLoader.ResourceBitmap18()
        Assert.Equal(New Size(60, 60), skin.Size)
        Dim images As New ImageList()
        ' The image list comes from the resources of another type name in the same assembly as
        ' ResourceLoader.
        images.ImageStream = CType(New System.Resources.ResourceManager("Reporting.DataGridHostControl", GetType(Resources.ResourceLoader).Assembly).GetObject("q3.ImageStream"), ImageListStreamer)
        Assert.Equal(6, images.Images.Count)
    End Sub
End Class
