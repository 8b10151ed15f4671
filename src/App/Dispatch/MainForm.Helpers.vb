Imports System.ComponentModel
Imports App.Sales.Connections
Imports Dispatch2

Namespace App.Dispatch
Partial Friend Class MainForm

    ''' <summary>
    ''' Saves the editor fields through a new connection set up from _pendingValue, the same way the
    ''' load and delete handlers do. _isBusy picks the call. It is True after the ToolStripButton1
    ''' handler cleared the fields for a new entry. It is False after the ToolStripButton2 handler,
    ''' which only switches to editing when an employee code is present. A failed open or a failed
    ''' save leaves the editors enabled and the buttons unchanged, so the entry stays editable.
    ''' </summary>
    Private Sub OnSaveClick(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Dim record As DispatchRecord
        Dim connector As DatabaseConnector
        Dim isOk As Boolean
        connector = New DatabaseConnector(cw.ln.LoadMode.Remote)
        connector.MySqlLink.ApplySettings(_pendingValue)
        isOk = connector.TryOpen()
        If isOk Then
            ' ReadFromControls reads the fee with Val, so a box holding "abc" is saved as 0 and
            ' "12.5x" is saved as 12.5.
            record = ReadFromControls()
            If _isBusy Then
                isOk = DataAccess6.QueryHelper.ExecuteRecordCommand(record, connector.GetMySqlConnection())
            Else
                ' The code kept in _currentItem is passed next to the record, so a changed code
                ' box still sends the code of the row last loaded. For example, a row loaded as
                ' "E01" and retyped as "E02" sends record.EmployeeCode "E02" together with "E01".
                isOk = DataAccess6.QueryHelper.ExecuteRecordQuery(record, _currentItem.EmployeeCode, connector.GetMySqlConnection())
            End If
            If isOk Then
                ' The reload is skipped while another load is still running, so the grid then
                ' keeps whatever that earlier load brings back, which may be from before this
                ' save.
                If Not BackgroundWorker1.IsBusy Then
                    BackgroundWorker1.RunWorkerAsync()
                End If
                ' _currentItem has to be replaced before the reset below, because OnResetClick
                ' copies _currentItem into the fields. In the other order the screen would show
                ' the values from before the save.
                _currentItem = record
                ' The reset makes the editors read-only, enables ToolStripButton1 to 3 and
                ' disables ToolStripButton4 and 5, which puts the form back in view mode.
                OnResetClick(sender, e)
            End If
        End If
        ' This is reached on every path, including a failed open, so each connector created above
        ' is closed.
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' Only CurrentRow is used, not the mouse position, so a click anywhere in the grid, such as
    ''' the header or the empty area, loads whichever row is current at that moment.
    ''' </summary>
    Private Sub OnGridMouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        Dim row As DataGridViewRow = DataGridView1.CurrentRow
        ' CurrentRow is Nothing when the grid has no rows. Convert.ToString turns Nothing and
        ' DBNull into "", so a row with no code in its first cell is ignored and _currentItem
        ' keeps its last value.
        If row Is Nothing OrElse Convert.ToString(row.Cells(0).Value) = "" Then
            Return
        End If
        ' Cells are read by position 0 to 7, so a change in the column order of the table bound by
        ' OnTableChanged would shift every field. Val only accepts "." as the decimal separator,
        ' so a fee cell of "1,5" gives 1.
        _currentItem = New DispatchRecord With {
            .EmployeeCode = Convert.ToString(row.Cells(0).Value),
            .EmployeeName = Convert.ToString(row.Cells(1).Value),
            .DispatchFee = CDec(Val(Convert.ToString(row.Cells(2).Value))),
            .DispatchScript = Convert.ToString(row.Cells(3).Value),
            .ContactPhone = Convert.ToString(row.Cells(4).Value),
            .DispatchArea = Convert.ToString(row.Cells(5).Value),
            .EnabledFlag = Convert.ToString(row.Cells(6).Value),
            .OutletCode = Convert.ToString(row.Cells(7).Value)}
        ' Going through OnResetClick also ends any edit in progress: the editors become read-only
        ' and the clicked row replaces whatever was typed.
        OnResetClick(sender, e)
    End Sub

    ''' <summary>
    ''' The shared Assign and Get pairs below read and write the form's control fields on a given
    ''' instance without further checks. A getter returns Nothing until its setter or the form has
    ''' stored a control.
    ''' </summary>
    Friend Shared Sub AssignToolStrip1(ByVal form As MainForm, ByVal value As ToolStrip)
        form.ToolStrip1 = value
    End Sub

    ''' <summary>
    ''' ToolStripButton1 to 5 have Handles clauses in this class, so they are WithEvents fields.
    ''' Assigning through these setters detaches the click handlers from the old button and attaches
    ''' them to the new one.
    ''' </summary>
    Friend Shared Sub AssignToolStripButton1(ByVal form As MainForm, ByVal value As ToolStripButton)
        form.ToolStripButton1 = value
    End Sub

    Friend Shared Sub AssignToolStripButton2(ByVal form As MainForm, ByVal value As ToolStripButton)
        form.ToolStripButton2 = value
    End Sub

    Friend Shared Sub AssignToolStripButton3(ByVal form As MainForm, ByVal value As ToolStripButton)
        form.ToolStripButton3 = value
    End Sub

    Friend Shared Sub AssignToolStripButton4(ByVal form As MainForm, ByVal value As ToolStripButton)
        form.ToolStripButton4 = value
    End Sub

    Friend Shared Sub AssignToolStripButton5(ByVal form As MainForm, ByVal value As ToolStripButton)
        form.ToolStripButton5 = value
    End Sub

    Friend Shared Sub AssignToolStripSeparator1(ByVal form As MainForm, ByVal value As ToolStripSeparator)
        form.ToolStripSeparator1 = value
    End Sub

    Friend Shared Sub AssignToolStripSeparator2(ByVal form As MainForm, ByVal value As ToolStripSeparator)
        form.ToolStripSeparator2 = value
    End Sub

    Friend Shared Sub AssignToolStripSeparator3(ByVal form As MainForm, ByVal value As ToolStripSeparator)
        form.ToolStripSeparator3 = value
    End Sub

    Friend Shared Sub AssignToolStripSeparator4(ByVal form As MainForm, ByVal value As ToolStripSeparator)
        form.ToolStripSeparator4 = value
    End Sub

    ''' <summary>
    ''' DataGridView1 is WithEvents because of its MouseClick handler, so a new grid picks up
    ''' OnGridMouseClick when it is stored. The handlers that size rows and read CurrentRow then
    ''' work on this new grid.
    ''' </summary>
    Friend Shared Sub AssignDataGridView1(ByVal form As MainForm, ByVal value As DataGridView)
        form.DataGridView1 = value
    End Sub

    ''' <summary>
    ''' DisableEditors and EnableEditors only walk the direct children of Panel1, so the panel
    ''' stored here decides which text boxes they switch.
    ''' </summary>
    Friend Shared Sub AssignPanel1(ByVal form As MainForm, ByVal value As Panel)
        form.Panel1 = value
    End Sub

    Friend Shared Sub AssignPanel2(ByVal form As MainForm, ByVal value As Panel)
        form.Panel2 = value
    End Sub

    ''' <summary>
    ''' TextBox2, 3, 4, 6 and 7 are only made read-only by DisableEditors when they sit directly in
    ''' Panel1 and their type is exactly TextBox.
    ''' </summary>
    Friend Shared Sub AssignTextBox2(ByVal form As MainForm, ByVal value As TextBox)
        form.TextBox2 = value
    End Sub

    Friend Shared Sub AssignTextBox3(ByVal form As MainForm, ByVal value As TextBox)
        form.TextBox3 = value
    End Sub

    Friend Shared Sub AssignTextBox4(ByVal form As MainForm, ByVal value As TextBox)
        form.TextBox4 = value
    End Sub

    ''' <summary>
    ''' TextBox5 is declared as a ComboBox, so this setter takes one. Being no TextBox, it is
    ''' skipped by the read-only loop and switched through Enabled instead.
    ''' </summary>
    Friend Shared Sub AssignTextBox5(ByVal form As MainForm, ByVal value As ComboBox)
        form.TextBox5 = value
    End Sub

    Friend Shared Sub AssignTextBox6(ByVal form As MainForm, ByVal value As TextBox)
        form.TextBox6 = value
    End Sub

    Friend Shared Sub AssignTextBox7(ByVal form As MainForm, ByVal value As TextBox)
        form.TextBox7 = value
    End Sub

    ''' <summary>
    ''' The Load handler casts TextBox8 to CachingComboBox to fill its item source, so the parameter
    ''' type here makes sure that cast succeeds.
    ''' </summary>
    Friend Shared Sub AssignTextBox8(ByVal form As MainForm, ByVal value As Global.Controls.CachingComboBox)
        form.TextBox8 = value
    End Sub

    ''' <summary>
    ''' TextBox9 is a ComboBox as well, so it is switched through Enabled and not through ReadOnly.
    ''' </summary>
    Friend Shared Sub AssignTextBox9(ByVal form As MainForm, ByVal value As ComboBox)
        form.TextBox9 = value
    End Sub

    Friend Shared Sub AssignLabel2(ByVal form As MainForm, ByVal value As Label)
        form.Label2 = value
    End Sub

    Friend Shared Sub AssignLabel3(ByVal form As MainForm, ByVal value As Label)
        form.Label3 = value
    End Sub

    Friend Shared Sub AssignLabel4(ByVal form As MainForm, ByVal value As Label)
        form.Label4 = value
    End Sub

    Friend Shared Sub AssignLabel5(ByVal form As MainForm, ByVal value As Label)
        form.Label5 = value
    End Sub

    Friend Shared Sub AssignLabel6(ByVal form As MainForm, ByVal value As Label)
        form.Label6 = value
    End Sub

    Friend Shared Sub AssignLabel7(ByVal form As MainForm, ByVal value As Label)
        form.Label7 = value
    End Sub

    Friend Shared Sub AssignLabel8(ByVal form As MainForm, ByVal value As Label)
        form.Label8 = value
    End Sub

    Friend Shared Sub AssignLabel9(ByVal form As MainForm, ByVal value As Label)
        form.Label9 = value
    End Sub

    ''' <summary>
    ''' BackgroundWorker1 carries the DoWork and RunWorkerCompleted handlers, so they move to the
    ''' worker stored here. The IsBusy checks in the load, save and delete handlers then refer to
    ''' this worker.
    ''' </summary>
    Friend Shared Sub AttachBackgroundWorker(ByVal form As MainForm, ByVal value As BackgroundWorker)
        form.BackgroundWorker1 = value
    End Sub

    Friend Shared Function GetToolStrip1(ByVal form As MainForm) As ToolStrip
        Return form.ToolStrip1
    End Function

    Friend Shared Function GetToolStripButton1(ByVal form As MainForm) As ToolStripButton
        Return form.ToolStripButton1
    End Function

    Friend Shared Function GetToolStripButton2(ByVal form As MainForm) As ToolStripButton
        Return form.ToolStripButton2
    End Function

    Friend Shared Function GetToolStripButton3(ByVal form As MainForm) As ToolStripButton
        Return form.ToolStripButton3
    End Function

    Friend Shared Function GetToolStripButton4(ByVal form As MainForm) As ToolStripButton
        Return form.ToolStripButton4
    End Function

    Friend Shared Function GetToolStripButton5(ByVal form As MainForm) As ToolStripButton
        Return form.ToolStripButton5
    End Function

    Friend Shared Function GetToolStripSeparator1(ByVal form As MainForm) As ToolStripSeparator
        Return form.ToolStripSeparator1
    End Function

    Friend Shared Function GetToolStripSeparator2(ByVal form As MainForm) As ToolStripSeparator
        Return form.ToolStripSeparator2
    End Function

    Friend Shared Function GetToolStripSeparator3(ByVal form As MainForm) As ToolStripSeparator
        Return form.ToolStripSeparator3
    End Function

    Friend Shared Function GetToolStripSeparator4(ByVal form As MainForm) As ToolStripSeparator
        Return form.ToolStripSeparator4
    End Function

    Friend Shared Function GetDataGridView1(ByVal form As MainForm) As DataGridView
        Return form.DataGridView1
    End Function

    Friend Shared Function GetPanel1(ByVal form As MainForm) As Panel
        Return form.Panel1
    End Function

    Friend Shared Function GetPanel2(ByVal form As MainForm) As Panel
        Return form.Panel2
    End Function

    Friend Shared Function GetTextBox2(ByVal form As MainForm) As TextBox
        Return form.TextBox2
    End Function

    Friend Shared Function GetTextBox3(ByVal form As MainForm) As TextBox
        Return form.TextBox3
    End Function

    Friend Shared Function GetTextBox4(ByVal form As MainForm) As TextBox
        Return form.TextBox4
    End Function

    Friend Shared Function GetTextBox5(ByVal form As MainForm) As ComboBox
        Return form.TextBox5
    End Function

    Friend Shared Function GetTextBox6(ByVal form As MainForm) As TextBox
        Return form.TextBox6
    End Function

    Friend Shared Function GetTextBox7(ByVal form As MainForm) As TextBox
        Return form.TextBox7
    End Function

    Friend Shared Function GetTextBox8(ByVal form As MainForm) As Global.Controls.CachingComboBox
        Return form.TextBox8
    End Function

    Friend Shared Function GetTextBox9(ByVal form As MainForm) As ComboBox
        Return form.TextBox9
    End Function

    Friend Shared Function GetLabel2(ByVal form As MainForm) As Label
        Return form.Label2
    End Function

    Friend Shared Function GetLabel3(ByVal form As MainForm) As Label
        Return form.Label3
    End Function

    Friend Shared Function GetLabel4(ByVal form As MainForm) As Label
        Return form.Label4
    End Function

    Friend Shared Function GetLabel5(ByVal form As MainForm) As Label
        Return form.Label5
    End Function

    Friend Shared Function GetLabel6(ByVal form As MainForm) As Label
        Return form.Label6
    End Function

    Friend Shared Function GetLabel7(ByVal form As MainForm) As Label
        Return form.Label7
    End Function

    Friend Shared Function GetLabel8(ByVal form As MainForm) As Label
        Return form.Label8
    End Function

    Friend Shared Function GetLabel9(ByVal form As MainForm) As Label
        Return form.Label9
    End Function

    Friend Shared Function GetControls(ByVal control As Control) As Control.ControlCollection
        Return control.Controls
    End Function

    ''' <summary>
    ''' The Add order decides the order in which DisableEditors and EnableEditors find the children
    ''' of Panel1, and it sets the z-order used when docking.
    ''' </summary>
    Friend Shared Sub AddControl(ByVal controls As Control.ControlCollection, ByVal control As Control)
        controls.Add(control)
    End Sub

    Friend Shared Function GetToolStripItems(ByVal strip As ToolStrip) As ToolStripItemCollection
        Return strip.Items
    End Function

    ''' <summary>
    ''' AddRange appends the items in array order, which becomes their order on the strip.
    ''' </summary>
    Friend Shared Sub AddToolStripItems(ByVal items As ToolStripItemCollection, ByVal values As ToolStripItem())
        items.AddRange(values)
    End Sub

    ''' <summary>
    ''' Each SuspendLayout has to be matched by a ResumeLayout. Layout stays deferred until the
    ''' suspend count drops back to zero.
    ''' </summary>
    Friend Shared Sub SuspendControlLayout(ByVal control As Control)
        control.SuspendLayout()
    End Sub

    ''' <summary>
    ''' With performLayout True, any layout that was deferred runs as soon as the last suspension
    ''' ends.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(ByVal control As Control, ByVal performLayout As Boolean)
        control.ResumeLayout(performLayout)
    End Sub

    Friend Shared Sub PerformControlLayout(ByVal control As Control)
        control.PerformLayout()
    End Sub

    ''' <summary>
    ''' BeginInit and EndInit form a pair. A DataGridView defers part of its setup until EndInit is
    ''' called.
    ''' </summary>
    Friend Shared Sub BeginInitialization(ByVal component As ISupportInitialize)
        component.BeginInit()
    End Sub

    Friend Shared Sub EndInitialization(ByVal component As ISupportInitialize)
        component.EndInit()
    End Sub

    Friend Shared Sub SetControlLocation(ByVal control As Control, ByVal location As Point)
        control.Location = location
    End Sub

    Friend Shared Sub SetControlName(ByVal control As Control, ByVal name As String)
        control.Name = name
    End Sub

    Friend Shared Sub SetControlSize(ByVal control As Control, ByVal size As Size)
        control.Size = size
    End Sub

    Friend Shared Sub SetControlTabIndex(ByVal control As Control, ByVal index As Integer)
        control.TabIndex = index
    End Sub

    Friend Shared Sub SetControlText(ByVal control As Control, ByVal text As String)
        control.Text = text
    End Sub

    ''' <summary>
    ''' A docked control takes its size from the parent along the docked edges, so a size set
    ''' through SetControlSize may be overridden there.
    ''' </summary>
    Friend Shared Sub SetControlDock(ByVal control As Control, ByVal dock As DockStyle)
        control.Dock = dock
    End Sub

    Friend Shared Sub SetToolStripItemDisplayStyle(ByVal item As ToolStripItem, ByVal style As ToolStripItemDisplayStyle)
        item.DisplayStyle = style
    End Sub

    ''' <summary>
    ''' Pixels of this color in the item's image are drawn as transparent.
    ''' </summary>
    Friend Shared Sub SetToolStripItemTransparentColor(ByVal item As ToolStripItem, ByVal color As Color)
        item.ImageTransparentColor = color
    End Sub

    Friend Shared Sub SetToolStripItemName(ByVal item As ToolStripItem, ByVal name As String)
        item.Name = name
    End Sub

    Friend Shared Sub SetToolStripItemSize(ByVal item As ToolStripItem, ByVal size As Size)
        item.Size = size
    End Sub

    Friend Shared Sub SetToolStripItemText(ByVal item As ToolStripItem, ByVal text As String)
        item.Text = text
    End Sub

    ''' <summary>
    ''' These starting states only hold until the first handler runs. The reset, new-entry and edit
    ''' handlers overwrite the Enabled state of ToolStripButton1 to 5 each time.
    ''' </summary>
    Friend Shared Sub SetToolStripItemEnabled(ByVal item As ToolStripItem, ByVal enabled As Boolean)
        item.Enabled = enabled
    End Sub

    Friend Shared Function GetMagentaColor() As Color
        Return Color.Magenta
    End Function

    Friend Shared Function GetWhiteColor() As Color
        Return Color.White
    End Function

    ''' <summary>
    ''' The SystemColors values follow the user's display theme, while GetWhiteColor and
    ''' GetMagentaColor always return the same fixed colors.
    ''' </summary>
    Friend Shared Function GetWindowColor() As Color
        Return SystemColors.Window
    End Function

    Friend Shared Function GetWindowTextColor() As Color
        Return SystemColors.WindowText
    End Function

    Friend Shared Function GetControlTextColor() As Color
        Return SystemColors.ControlText
    End Function

    Friend Shared Function GetHighlightTextColor() As Color
        Return SystemColors.HighlightText
    End Function

    ''' <summary>
    ''' The alpha is always 255, so the result is opaque, and each component has to lie in 0 to 255
    ''' or Color.FromArgb throws. For example, MakeColor(0, 120, 215) gives an opaque blue.
    ''' </summary>
    Friend Shared Function MakeColor(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
        Return Color.FromArgb(red, green, blue)
    End Function

    ''' <summary>
    ''' With this set to True the grid shows a blank new-row line last. That line counts in
    ''' RowCount, so the completion handler would size it as the filler row.
    ''' </summary>
    Friend Shared Sub SetAllowUserToAddRows(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.AllowUserToAddRows = value
    End Sub

    Friend Shared Sub SetAllowUserToDeleteRows(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.AllowUserToDeleteRows = value
    End Sub

    Friend Shared Sub SetAllowUserToResizeColumns(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.AllowUserToResizeColumns = value
    End Sub

    Friend Shared Sub SetAllowUserToResizeRows(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.AllowUserToResizeRows = value
    End Sub

    ''' <summary>
    ''' Rows at odd indexes take this style, so the filler row gets it or not depending on how many
    ''' rows were loaded.
    ''' </summary>
    Friend Shared Sub SetAlternatingRowsCellStyle(ByVal grid As DataGridView, ByVal style As DataGridViewCellStyle)
        grid.AlternatingRowsDefaultCellStyle = style
    End Sub

    Friend Shared Sub SetAutoSizeColumnsMode(ByVal grid As DataGridView, ByVal mode As DataGridViewAutoSizeColumnsMode)
        grid.AutoSizeColumnsMode = mode
    End Sub

    Friend Shared Sub SetGridBackgroundColor(ByVal grid As DataGridView, ByVal color As Color)
        grid.BackgroundColor = color
    End Sub

    Friend Shared Sub SetGridBorderStyle(ByVal grid As DataGridView, ByVal style As BorderStyle)
        grid.BorderStyle = style
    End Sub

    Friend Shared Sub SetGridCellBorderStyle(ByVal grid As DataGridView, ByVal style As DataGridViewCellBorderStyle)
        grid.CellBorderStyle = style
    End Sub

    Friend Shared Sub SetGridClipboardCopyMode(ByVal grid As DataGridView, ByVal mode As DataGridViewClipboardCopyMode)
        grid.ClipboardCopyMode = mode
    End Sub

    Friend Shared Sub SetColumnHeadersBorderStyle(ByVal grid As DataGridView, ByVal style As DataGridViewHeaderBorderStyle)
        grid.ColumnHeadersBorderStyle = style
    End Sub

    Friend Shared Sub SetColumnHeadersDefaultCellStyle(ByVal grid As DataGridView, ByVal style As DataGridViewCellStyle)
        grid.ColumnHeadersDefaultCellStyle = style
    End Sub

    ''' <summary>
    ''' The completion handler reads this value as the header height when it pads the filler row.
    ''' With a header of 25, a grid of 300 and four rows of 22, the filler comes to 185.
    ''' </summary>
    Friend Shared Sub SetColumnHeadersHeight(ByVal grid As DataGridView, ByVal height As Integer)
        grid.ColumnHeadersHeight = height
    End Sub

    Friend Shared Sub SetColumnHeadersHeightSizeMode(ByVal grid As DataGridView, ByVal mode As DataGridViewColumnHeadersHeightSizeMode)
        grid.ColumnHeadersHeightSizeMode = mode
    End Sub

    Friend Shared Sub SetDefaultCellStyle(ByVal grid As DataGridView, ByVal style As DataGridViewCellStyle)
        grid.DefaultCellStyle = style
    End Sub

    ''' <summary>
    ''' While this is True and visual styles are active, the colors from the column header cell
    ''' style are not painted.
    ''' </summary>
    Friend Shared Sub SetEnableHeadersVisualStyles(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.EnableHeadersVisualStyles = value
    End Sub

    Friend Shared Sub SetGridColor(ByVal grid As DataGridView, ByVal color As Color)
        grid.GridColor = color
    End Sub

    Friend Shared Sub SetMultiSelect(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.MultiSelect = value
    End Sub

    ''' <summary>
    ''' When the whole grid is read-only, setting single rows to ReadOnly False, as the completion
    ''' handler does, has no effect for editing.
    ''' </summary>
    Friend Shared Sub SetGridReadOnly(ByVal grid As DataGridView, ByVal value As Boolean)
        grid.ReadOnly = value
    End Sub

    Friend Shared Sub SetRowHeadersBorderStyle(ByVal grid As DataGridView, ByVal style As DataGridViewHeaderBorderStyle)
        grid.RowHeadersBorderStyle = style
    End Sub

    Friend Shared Sub SetRowHeadersDefaultCellStyle(ByVal grid As DataGridView, ByVal style As DataGridViewCellStyle)
        grid.RowHeadersDefaultCellStyle = style
    End Sub

    Friend Shared Sub SetRowHeadersWidth(ByVal grid As DataGridView, ByVal width As Integer)
        grid.RowHeadersWidth = width
    End Sub

    Friend Shared Sub SetRowHeadersWidthSizeMode(ByVal grid As DataGridView, ByVal mode As DataGridViewRowHeadersWidthSizeMode)
        grid.RowHeadersWidthSizeMode = mode
    End Sub

    ''' <summary>
    ''' The template height is read as the normal row height, both for the filler arithmetic and for
    ''' restoring the row before the filler.
    ''' </summary>
    Friend Shared Function GetRowTemplate(ByVal grid As DataGridView) As DataGridViewRow
        Return grid.RowTemplate
    End Function

    Friend Shared Sub SetRowHeight(ByVal row As DataGridViewRow, ByVal height As Integer)
        row.Height = height
    End Sub

    ''' <summary>
    ''' The selection mode affects which row ends up as CurrentRow after a click, and that row is
    ''' the one the grid click handler loads.
    ''' </summary>
    Friend Shared Sub SetSelectionMode(ByVal grid As DataGridView, ByVal mode As DataGridViewSelectionMode)
        grid.SelectionMode = mode
    End Sub

    Friend Shared Sub SetCellStyleAlignment(ByVal style As DataGridViewCellStyle, ByVal alignment As DataGridViewContentAlignment)
        style.Alignment = alignment
    End Sub

    Friend Shared Sub SetCellStyleBackColor(ByVal style As DataGridViewCellStyle, ByVal color As Color)
        style.BackColor = color
    End Sub

    Friend Shared Sub SetCellStyleFont(ByVal style As DataGridViewCellStyle, ByVal font As Font)
        style.Font = font
    End Sub

    Friend Shared Sub SetCellStyleForeColor(ByVal style As DataGridViewCellStyle, ByVal color As Color)
        style.ForeColor = color
    End Sub

    Friend Shared Sub SetCellStyleSelectionBackColor(ByVal style As DataGridViewCellStyle, ByVal color As Color)
        style.SelectionBackColor = color
    End Sub

    Friend Shared Sub SetCellStyleSelectionForeColor(ByVal style As DataGridViewCellStyle, ByVal color As Color)
        style.SelectionForeColor = color
    End Sub

    Friend Shared Sub SetCellStyleWrapMode(ByVal style As DataGridViewCellStyle, ByVal mode As DataGridViewTriState)
        style.WrapMode = mode
    End Sub

    Friend Shared Sub SetFormattingEnabled(ByVal combo As ComboBox, ByVal value As Boolean)
        combo.FormattingEnabled = value
    End Sub

    Friend Shared Sub SetComboBoxDrawMode(ByVal combo As ComboBox, ByVal mode As DrawMode)
        combo.DrawMode = mode
    End Sub

    ''' <summary>
    ''' With DropDownList the user can only pick listed items, so ReadFromControls gets only those
    ''' texts from such a box.
    ''' </summary>
    Friend Shared Sub SetComboBoxDropDownStyle(ByVal combo As ComboBox, ByVal style As ComboBoxStyle)
        combo.DropDownStyle = style
    End Sub

    Friend Shared Sub SetToggleState(ByVal combo As Global.Controls.CachingComboBox, ByVal value As Boolean)
        combo.SetReady(value)
    End Sub

    ''' <summary>
    ''' With AutoSize True the label sizes itself to its text and ignores any size set through
    ''' SetControlSize.
    ''' </summary>
    Friend Shared Sub SetLabelAutoSize(ByVal label As Label, ByVal value As Boolean)
        label.AutoSize = value
    End Sub

    Friend Shared Sub SetLabelText(ByVal label As Label, ByVal text As String)
        label.Text = text
    End Sub

    ''' <summary>
    ''' Scaling compares these dimensions with the current ones, so they should be set together with
    ''' the mode below.
    ''' </summary>
    Friend Shared Sub SetAutoScaleDimensions(ByVal form As Form, ByVal dimensions As SizeF)
        form.AutoScaleDimensions = dimensions
    End Sub

    Friend Shared Sub SetAutoScaleMode(ByVal form As Form, ByVal mode As AutoScaleMode)
        form.AutoScaleMode = mode
    End Sub

    ''' <summary>
    ''' ClientSize excludes the border and title bar, so the outer size of the form comes out
    ''' larger.
    ''' </summary>
    Friend Shared Sub SetClientSize(ByVal form As Form, ByVal size As Size)
        form.ClientSize = size
    End Sub

    Friend Shared Sub SetFormBorderStyle(ByVal form As Form, ByVal style As FormBorderStyle)
        form.FormBorderStyle = style
    End Sub

    Friend Shared Sub SetMaximizeBox(ByVal form As Form, ByVal value As Boolean)
        form.MaximizeBox = value
    End Sub

    Friend Shared Sub SetMinimizeBox(ByVal form As Form, ByVal value As Boolean)
        form.MinimizeBox = value
    End Sub

    Friend Shared Sub SetShowIcon(ByVal form As Form, ByVal value As Boolean)
        form.ShowIcon = value
    End Sub

    Friend Shared Sub SetShowInTaskbar(ByVal form As Form, ByVal value As Boolean)
        form.ShowInTaskbar = value
    End Sub

    ''' <summary>
    ''' StartPosition only takes effect when it is set before the form is first shown.
    ''' </summary>
    Friend Shared Sub SetStartPosition(ByVal form As Form, ByVal position As FormStartPosition)
        form.StartPosition = position
    End Sub

    Friend Shared Sub SetFormText(ByVal form As Form, ByVal text As String)
        form.Text = text
    End Sub

End Class
End Namespace
