Imports bh

Namespace bn
    ''' <summary>
    ''' A grid row that can paint itself as a group header. When IsGroupRow is set and Model is
    ''' present, it draws its own background, icon and the model's text in place of the cells.
    ''' </summary>
    Friend Class CellState
        Inherits DataGridViewRow

        Private Const IconSize As Integer = 16

        Public Property Model As GridNodeBase

        Public Property IsGroupRow As Boolean

        ''' <summary>
        ''' Returns the same value as IsGroupRow.
        ''' </summary>
        Public ReadOnly Property IsMarked As Boolean
            Get
                Return IsGroupRow
            End Get
        End Property

        ''' <summary>
        ''' A non-group row with a Model shows only while Model.ReadFlag() is True, so clearing the
        ''' flag hides the row even after Visible was set to True. Group rows and rows with no Model
        ''' follow only the base value.
        ''' </summary>
        Public Overrides Property Visible As Boolean
            Get
                Return MyBase.Visible AndAlso (IsGroupRow OrElse Model Is Nothing OrElse Model.ReadFlag())
            End Get
            Set(ByVal value As Boolean)
                MyBase.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Negative indexes, such as header clicks, return False before any lookup. e.X and e.Y are
        ''' relative to the cell, so they are shifted by the cell's display rectangle into grid
        ''' coordinates. IconBounds is built from the row rectangle in those same coordinates.
        ''' </summary>
        Public Function IsIconHit(ByVal e As DataGridViewCellMouseEventArgs) As Boolean
            If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Return False
            Dim cell As Rectangle = DataGridView.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            Return IconBounds(DataGridView.GetRowDisplayRectangle(e.RowIndex, False)).Contains(cell.X + e.X, cell.Y + e.Y)
        End Function

        Private Function IconBounds(ByVal rowBounds As Rectangle) As Rectangle
            ' The icon starts 4 px right of the row headers when they are shown. A row at X 0 with
            ' 41 px headers gives left 45.
            Dim left As Integer = rowBounds.X + If(DataGridView.RowHeadersVisible, DataGridView.RowHeadersWidth, 0) + 4
            ' Centred vertically: a 22 px row at Y 100 gives a top of 100 + (22 - 16) \ 2 = 103.
            Return New Rectangle(left, rowBounds.Y + (rowBounds.Height - IconSize) \ 2, IconSize, IconSize)
        End Function

        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal rowBounds As Rectangle, ByVal rowIndex As Integer,
                                      ByVal rowState As DataGridViewElementStates, ByVal isFirstDisplayedRow As Boolean, ByVal isLastVisibleRow As Boolean)
            ' Ordinary rows, and group rows without a Model, keep the default cell painting.
            If Not IsGroupRow OrElse Model Is Nothing Then
                MyBase.Paint(graphics, clipBounds, rowBounds, rowIndex, rowState, isFirstDisplayedRow, isLastVisibleRow)
                Return
            End If

            Dim style As DataGridViewCellStyle = DataGridView.DefaultCellStyle
            Dim selected As Boolean = (rowState And DataGridViewElementStates.Selected) <> 0
            Using back As New SolidBrush(If(selected, style.SelectionBackColor, style.BackColor))
                graphics.FillRectangle(back, rowBounds)
            End Using
            graphics.DrawLine(SystemPens.ControlDark, rowBounds.Left, rowBounds.Bottom - 1, rowBounds.Right, rowBounds.Bottom - 1)

            Dim icon As Rectangle = IconBounds(rowBounds)
            Dim grid As GridControls.WeakRowGridView = TryCast(DataGridView, GridControls.WeakRowGridView)
            Dim image As Image = Nothing
            ' ReadFlag True picks AlternateImage and False picks NormalImage. Any other grid type
            ' leaves image as Nothing.
            If grid IsNot Nothing Then image = If(Model.ReadFlag(), grid.AlternateImage, grid.NormalImage)
            If image IsNot Nothing Then
                graphics.DrawImage(image, icon)
            Else
                ' The fallback box is inset 3 px with a horizontal stroke. A vertical stroke is
                ' added when the flag is False, so False shows as a plus and True as a minus.
                icon.Inflate(-3, -3)
                graphics.DrawRectangle(SystemPens.ControlDarkDark, icon)
                graphics.DrawLine(SystemPens.ControlText, icon.Left + 2, icon.Top + icon.Height \ 2, icon.Right - 2, icon.Top + icon.Height \ 2)
                If Not Model.ReadFlag() Then graphics.DrawLine(SystemPens.ControlText, icon.Left + icon.Width \ 2, icon.Top + 2, icon.Left + icon.Width \ 2, icon.Bottom - 2)
                ' Restores the full 16 px bounds, so the text below starts at the same place
                ' whether or not an image was drawn.
                icon.Inflate(3, 3)
            End If

            ' Math.Max keeps the width from going negative when the row is narrower than the icon
            ' area.
            Dim textBounds As New Rectangle(icon.Right + 4, rowBounds.Top, Math.Max(0, rowBounds.Right - icon.Right - 4), rowBounds.Height)
            ' Falls back to the grid's Font when the default cell style has none.
            TextRenderer.DrawText(graphics, Model.Text, If(style.Font, DataGridView.Font), textBounds, If(selected, style.SelectionForeColor, style.ForeColor),
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
    End Class
End Namespace
