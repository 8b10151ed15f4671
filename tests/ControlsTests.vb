Imports System.ComponentModel
Imports System.Reflection

Public Class ControlsTests
    Public Class Parcel
        Public Property Code As String
    End Class

    ''' <summary>
    ''' Calls the protected OnKeyPress through reflection, as if the key were typed. It returns
    ''' whether the control marked the key handled, that is, dropped it.
    ''' </summary>
    Private Shared Function Press(ByVal target As Control, ByVal key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
        Return e.Handled
    End Function

    ''' <summary>
    ''' Lists the visible rows as text. A group header shows as its group value in brackets, and a
    ''' data row shows as its second cell, Name. The new-row placeholder is left out. The cast to
    ''' bn.CellState throws if any row is of another type.
    ''' </summary>
    Private Shared Function Shown(ByVal grid As DataGridView) As String()
        Return grid.Rows.Cast(Of bn.CellState)().Where(Function(r) Not r.IsNewRow AndAlso r.Visible).
            Select(Function(r) If(r.IsGroupRow, "[" & r.Model.Value.ToString() & "]", CStr(r.Cells(1).Value))).ToArray()
    End Function

    <Fact>
    Public Sub GroupingGridGroupsRowsUnderHeadersThatCollapseAndExpand()
        Dim table As New DataTable()
        table.Columns.Add("City")
        table.Columns.Add("Name")
        table.Rows.Add("Oslo", "b")
        table.Rows.Add("Bern", "c")
        table.Rows.Add("Oslo", "a")
        Dim grid As New GridControls.WeakRowGridView()
        grid.SetDataSource(table, Nothing)
        ' Grouping by City is switched on by giving the grid a current model whose column is City.
        grid.CurrentModel = New GridCells.GridCellBase With {.Column = grid.Columns("City")}

        grid.Sort(grid.Columns("City"), ListSortDirection.Ascending)

        ' After the sort the groups start collapsed, so only the two headers show, in ascending
        ' order.
        Assert.Equal({"[Bern]", "[Oslo]"}, Shown(grid))
        grid.EnableFilter()
        ' Once EnableFilter has run, all five rows show: two headers and three data rows. Bern's
        ' single row c follows its header.
        Assert.Equal(5, Shown(grid).Length)
        Assert.Equal({"[Bern]", "c", "[Oslo]"}, Shown(grid).Take(3).ToArray())
        ' The third grid row, the Oslo header, reports model index 2.
        Assert.Equal(2, CType(grid.Rows(2), bn.CellState).Model.Index)
    End Sub

    <Fact>
    Public Sub GroupingGridSortsAFlatListByAColumn()
        Dim grid As New GridControls.WeakRowGridView()
        grid.SetDataSource(New List(Of Parcel) From {New Parcel With {.Code = "b"}, New Parcel With {.Code = "c"}, New Parcel With {.Code = "a"}}, Nothing)

        grid.Sort(grid.Columns("Code"), ListSortDirection.Descending)

        Assert.Equal({"c", "b", "a"}, grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray())
        ' A list of strings shows their length; the indexed Chars is no column.
        grid.SetDataSource(New List(Of String) From {"bb", "a"}, Nothing)
        Assert.Equal({"Length"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name).ToArray())
    End Sub

    <Fact>
    Public Sub PromptTextBoxShowsItsHintWhileEmptyAndGivesOnlyRealText()
        Dim box As New Widgets3.PromptTextBox With {.HintText = "Search", .HintEnabled = True}
        ' Reading Handle creates the native window before the hint is checked.
        Dim handle As IntPtr = box.Handle

        Assert.Equal("Search", box.Text)
        Assert.Equal(Color.Silver, box.ForeColor)
        ' While the hint shows, DisplayedText gives an empty string, so the hint never counts as
        ' input.
        Assert.Equal("", box.DisplayedText())
        box.Text = "A123"
        Assert.Equal("A123", box.DisplayedText())
    End Sub

    <Fact>
    Public Sub PromptTextBoxDropsKeysThatAreNotPartOfANumber()
        Dim box As New Widgets3.PromptTextBox With {.DataType = Widgets3.PromptTextBox.TextDataType.Number}

        ' True means the key was dropped. A decimal point is dropped as well for the Number type.
        Assert.True(Press(box, "a"c))
        Assert.True(Press(box, "."c))
        Assert.False(Press(box, "5"c))
    End Sub

    <Fact>
    Public Sub FilterComboBoxDropsKeysThatAreNotPartOfAWholeNumber()
        Dim box As New ComboBoxControls.FilterComboBox With {.TextDataType = ComboBoxControls.FilterComboBox.TextDataType2.WholeNumber}

        Assert.True(Press(box, "x"c))
        Assert.False(Press(box, "7"c))
    End Sub

    <Fact>
    Public Sub ImageComboListsTheImageHoldersAddedToItsSource()
        Dim box As New Controls.CachingComboBox()

        ' An ImageHolder added through ItemSource appears in Items and shows its name.
        box.ItemSource.Add2(New App.Imaging.ImageHolder("admin"))

        Assert.Equal("admin", box.Items(0).ToString())
    End Sub
End Class
