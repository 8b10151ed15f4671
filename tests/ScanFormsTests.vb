''' <summary>
''' Constructs the delivery-scan and unloading-scan forms without showing them, checks that every
''' control their code reaches sits inside the form, and checks each grid's column count. A second
''' test checks that the two weight check boxes exclude each other and that CheckBox3 starts Timer1
''' and makes TextBox2 read-only.
''' </summary>
Public Class ScanFormsTests
    <Fact>
    Public Sub DeliveryScanFormPlacesTheControlsItsCodeUses()
        Using form As New App.ConfigForm()
            For Each c As Control In New Control() {App.ConfigForm.GetComboBox1(form), App.ConfigForm.GetTextBox1(form), form.ComboBox2, form.TextBox4, form.TextBox2, form.TextBox3, form.CheckBox2, form.CheckBox3, form.CheckBox4, form.CheckBox5, form.Label2, form.DataGridView1}
                ' FindForm returns the form only when the control is placed in its control tree,
                ' not merely created as a field.
                Assert.Same(form, c.FindForm())
            Next
            ' The column count is checked after ResetGridColumns has run on the form.
            App.ConfigForm.ResetGridColumns(form)
            Assert.Equal(16, form.DataGridView1.Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryScanWeightBoxesExcludeEachOtherAndDriveTheScaleTimer()
        Using form As New App.ConfigForm()
            form.CheckBox3.Checked = True
            Assert.True(form.Timer1.Enabled And form.TextBox2.ReadOnly)
            form.CheckBox2.Checked = True
            ' Checking CheckBox2 must both clear CheckBox3 and stop the timer; with Or, either one
            ' still set fails the assertion.
            Assert.False(form.CheckBox3.Checked Or form.Timer1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UnloadingScanFormPlacesTheControlsItsCodeUses()
        Using form As New App.Records.BrowserForm()
            For Each c As Control In New Control() {form.ComboBox1, form.TextBox1, form.TextBox2, form.TextBox3, form.Label2, form.LinkLabel1, form.DataGridView1}
                Assert.Same(form, c.FindForm())
            Next
            Assert.Equal(12, form.DataGridView1.Columns.Count)
        End Using
    End Sub
End Class
