''' <summary>
''' Builds the main designer form with its controls named through the id table and checks where each
''' lands: the staff combo box, the two boxes inside the details panel, the prompt box used for
''' scanning and the grid under Panel4. The second test checks that clearing the scale check box
''' makes the read-only weight box editable.
''' </summary>
Public Class PickupScanFormTests
    <Fact>
    Public Sub LaysOutItsControlsAndBuildsTheGridOnLoad()
        UseTable(New Dictionary(Of Integer, String) From {{11978, "grid"}, {11928, "scan"}, {29740, "staff"}, {29548, "details"}})
        Using form As New App.Designer.MainForm()
            Dim details As Control = form.Controls.Find("details", True).Single()
            Assert.Same(form.ComboBox1, form.Controls.Find("staff", True).Single())
            Assert.Same(details, form.TextBox1.Parent)
            Assert.Same(details, form.TextBox4.Parent)
            Assert.IsType(Of Widgets3.PromptTextBox)(form.Controls.Find("scan", True).Single())
            Assert.Same(form.Panel4, form.Controls.Find("grid", True).Single().Parent)
            ' Show raises Load, and the 17 columns are asserted only after it, as the test's name
            ' says the grid is built on load.
            form.Show()
            Assert.Equal(17, form.DataGridView1.Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub UncheckingTheScaleBoxMakesTheWeightBoxEditable()
        UseTable(New Dictionary(Of Integer, String) From {{11834, "scale"}, {12306, "weight"}})
        Using form As New App.Designer.MainForm()
            Dim scale As CheckBox = CType(form.Controls.Find("scale", True).Single(), CheckBox)
            Dim weight As TextBox = CType(form.Controls.Find("weight", True).Single(), TextBox)
            Assert.True(weight.ReadOnly)
            scale.Checked = False
            Assert.False(weight.ReadOnly)
        End Using
    End Sub
End Class
