''' <summary>
''' Loads the texts the dispatch dialog reads by id, then builds the dialog by reflection from the
''' assembly that holds DispatchRecord. The tests reach the toolbar by item index: item 0 opens the
''' editors for a new entry, item 6 locks them again, and item 8 becomes enabled while editing. The
''' last test checks that the record's English property names and its transliterated ones set the
''' same values.
''' </summary>
Public Class SalesmanFormTests
    Private Shared Function OpenForm() As Form
        ' The form names its controls from these ids, so the Controls.Find calls below succeed
        ' only while codeBox, grid and enabledBox are the texts given here.
        UseTable(New Dictionary(Of Integer, String) From {{10446, "DejaVu Sans"}, {12306, "codeBox"}, {11978, "grid"}, {29570, "enabledBox"}})
        ' The type is looked up by name, and True makes GetType throw if the name is not found
        ' instead of returning Nothing.
        Return CType(Activator.CreateInstance(GetType(Dispatch2.DispatchRecord).Assembly.GetType("App.Dispatch.MainForm", True)), Form)
    End Function

    Private Shared Function Buttons(ByVal form As Form) As ToolStripItemCollection
        Return form.Controls.OfType(Of ToolStrip)().Single().Items
    End Function

    <Fact>
    Public Sub CreatesTheDialogWithItsToolbarGridAndEditors()
        Using form As Form = OpenForm()
            ' Only five items are buttons, yet indexes up to 8 are used below, so those indexes
            ' also count the items that are not buttons.
            Assert.Equal(5, Buttons(form).OfType(Of ToolStripButton)().Count())
            ' Item 6, which the next test clicks to lock the editors again, is disabled on a fresh
            ' dialog.
            Assert.False(Buttons(form)(6).Enabled)
            Assert.Equal(DockStyle.Fill, form.Controls.Find("grid", True).Single().Dock)
            Assert.IsType(Of TextBox)(form.Controls.Find("codeBox", True).Single())
            Assert.IsType(Of Controls.CachingComboBox)(form.Controls.Find("enabledBox", True).Single())
        End Using
    End Sub

    <Fact>
    Public Sub AddOpensTheEditorsAndCancelLocksThemAgain()
        Using form As Form = OpenForm()
            ' The form is shown and messages are pumped once so its load handling has run before
            ' the read-only state is checked.
            form.Show()
            Application.DoEvents()
            Dim codeBox As TextBox = CType(form.Controls.Find("codeBox", True).Single(), TextBox)
            Assert.True(codeBox.ReadOnly)
            Buttons(form)(0).PerformClick()
            Assert.False(codeBox.ReadOnly)
            Assert.True(Buttons(form)(8).Enabled)
            Buttons(form)(6).PerformClick()
            Assert.True(codeBox.ReadOnly)
            Assert.True(Buttons(form)(0).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheFormsFieldNamesWriteTheRecordsColumns()
        Dim record As New Dispatch2.DispatchRecord With {.EmployeeCode = "E7", .DispatchFee = 2.5D, .OutletCode = "W1"}
        Assert.Equal("E7", record.GongHao)
        Assert.Equal(2.5D, record.DispatchAmount)
        Assert.Equal("W1", record.WangDianDaiMa)
    End Sub
End Class
