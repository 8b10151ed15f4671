' A DataGridView subclass that fills its columns and rows from a DataSourceSorter and can show the
' rows either flat or grouped under header rows that collapse and expand. SetDataSource builds the
' sorter, then ColumnCollectionFill and UnBindCollection rebuild columns and rows from it. The
' Sort overrides re-sort through the same sorter and rebuild the rows, grouped by the colColl
' model. Each group header and its data rows share one cloned model whose flag the filter methods
' and mouse handlers flip. Every instance is also recorded weakly in a shared list.
Option Explicit On

#Region " Imports "
Imports System.ComponentModel
Imports bh
Imports bn
Imports bo
Imports SortEntries
Imports DataSourceSorting
Imports GridCells
#End Region

Namespace GridControls
    Partial Friend Class WeakRowGridView
        Inherits DataGridView

        ''' <summary>
        ''' Weak references let grids be collected while still listed; every access is under
        ''' SyncLock on the list itself.
        ''' </summary>
        Private Shared dataGridViews As New List(Of WeakReference)
        Private colColl As GridNodeBase
        Private Image1 As Image
        Private Image2 As Image
        Private DataSorter As DataSourceSorter

#Region " Initializer "
        ''' <summary>
        ''' When Count equals Capacity the Add below would grow the list, so dead entries are first
        ''' squeezed out in place, with j as the write index. Example: [live A, dead B, live C, dead
        ''' D] leaves j = 2, RemoveRange(2, 2) keeps [A, C], and Capacity becomes 2. A fresh empty
        ''' list also matches (0 = 0): the loop runs zero times and RemoveRange(0, 0) changes
        ''' nothing.
        ''' </summary>
        Private Shared Sub BindMeAdd(ByVal dataGridView As Object)
            Dim i As Integer
            Dim j As Integer
            Dim last As Integer
            Dim wr As WeakReference

            SyncLock dataGridViews
                'compact the list of live grids only when it is full
                If dataGridViews.Count = dataGridViews.Capacity Then
                    j = 0
                    last = dataGridViews.Count - 1
                    For i = 0 To last
                        wr = dataGridViews(i)
                        If wr.IsAlive Then
                            If i <> j Then
                                dataGridViews(j) = dataGridViews(i)
                            End If
                            j += 1
                        End If
                    Next
                    dataGridViews.RemoveRange(j, dataGridViews.Count - j)
                    ' Trimming Capacity to Count makes the Add below grow the buffer, so the next
                    ' compaction waits until that larger buffer fills.
                    dataGridViews.Capacity = dataGridViews.Count
                End If

                dataGridViews.Add(New WeakReference(dataGridView))
            End SyncLock
        End Sub
#End Region

#Region " Constructors "
        ''' <summary>
        ''' RowTemplate must be a CellState because UnBindCollection clones it and the event
        ''' handlers cast every row to CellState.
        ''' </summary>
        Public Sub New()
            ConfigureGrid(Me)
            BindMeAdd(Me)
            Me.RowTemplate = New CellState
            Me.colColl = New GridCellBase
        End Sub

        ' Per-instance start-up hook of the protector; its content is not in the source.
        Private Shared Sub ConfigureGrid(ByVal instance As Object)
        End Sub
#End Region

#Region " Designer Stuff "
        ''' <summary>
        ''' Hidden from the designer; UnBindCollection clones this template for every row it adds.
        ''' </summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
        Public ReadOnly Property TemplateRow() As DataGridViewRow
            Get
                Return Me.RowTemplate
            End Get
        End Property

        ''' <summary>
        ''' The grouping model that the Sort overrides pass to UnBindCollection; setting it does not
        ''' rebuild the rows.
        ''' </summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
        Public Property CurrentModel() As GridNodeBase
            Get
                Return Me.colColl
            End Get
            Set(ByVal Value As GridNodeBase)
                Me.colColl = Value
            End Set
        End Property

        <Category("Appearance")>
        Public Property NormalImage() As Image
            Get
                Return CType(Me.Image1, Image)
            End Get
            Set(ByVal Value As Image)
                Me.Image1 = Value
            End Set
        End Property

        <Category("Appearance")>
        Public Property AlternateImage() As Image
            Get
                Return CType(Me.Image2, Image)
            End Get
            Set(ByVal Value As Image)
                Me.Image2 = Value
            End Set
        End Property
#End Region

#Region " Data Source "
        ''' <summary>
        ''' Returns Nothing both when there is no sorter and when the sorter was built over the grid
        ''' itself, which Sort does if no source was set.
        ''' </summary>
        Public Function GetSorterOwner() As Object
            If Me.DataSorter Is Nothing Then
                Return Nothing
            End If
            If Me.DataSorter.DataSource().Equals(Me) Then
                Return Nothing
            Else
                Return Me.DataSorter.DataSource()
            End If
        End Function

        ''' <summary>
        ''' EnableFilter and DisableFilter set the expand flag to True and False on every group
        ''' model.
        ''' </summary>
        Public Sub EnableFilter()
            Me.ExpandCollection(True)
        End Sub

        Public Sub DisableFilter()
            Me.ExpandCollection(False)
        End Sub

        ''' <summary>
        ''' Clears the model's grouping column, then rebuilds the rows; passing Nothing always takes
        ''' the flat branch.
        ''' </summary>
        Public Sub ResetState()
            Me.colColl.WriteColumn(Nothing)
            Me.UnBindCollection(Nothing)
        End Sub

        ''' <summary>
        ''' A non-Nothing source gets a new sorter, then columns and flat rows, whatever colColl
        ''' holds; Nothing drops the sorter and the columns.
        ''' </summary>
        Public Sub SetDataSource(ByVal source As Object, ByVal member As String)
            Me.DataMember = Me.DataMember
            If source Is Nothing Then
                Me.DataSorter = Nothing
                Me.Columns.Clear()
            Else
                Me.DataSorter = New DataSourceSorter(source, member)
                Me.ColumnCollectionFill()
                Me.UnBindCollection(Nothing)
            End If
        End Sub

        Private Sub ColumnCollectionFill()
            Dim colList As ArrayList
            Dim str As String
            Dim col As DataGridViewColumn
            Dim ci As Integer

            ' Because the columns are cleared first, the lookup below only finds a name already
            ' added in this loop, so a repeated member name reuses its column.
            Me.Columns.Clear()
            If Me.DataSorter Is Nothing Then Return

            ' Items must be an ArrayList or the cast throws; an empty list leaves the grid without
            ' columns even if member names exist.
            colList = CType(Me.DataSorter.Items, ArrayList)
            If colList.Count <= 0 Then Return

            For Each item As Object In Me.DataSorter.MemberNames
                str = CStr(item)
                col = CType(Me.Columns(str), DataGridViewColumn)
                If col Is Nothing Then
                    ci = Me.Columns.Add(str, str)
                Else
                    ci = col.Index
                End If
                ' Programmatic mode keeps header clicks from sorting by themselves, so sorting
                ' goes through the Sort overrides.
                Me.Columns(ci).SortMode = DataGridViewColumnSortMode.Programmatic
            Next
        End Sub

        ''' <summary>
        ''' The flat branch turns each SortEntry into one row of text cells. The grouped branch
        ''' expects the entries sorted so equal values sit together. Values A, A, B give header A,
        ''' two rows with count 2, then header B, one row with count 1.
        ''' </summary>
        Private Sub UnBindCollection(ByVal col As GridNodeBase)
            Dim colList As ArrayList
            Dim row As CellState
            Dim cell As DataGridViewCell

            Me.Rows.Clear()
            If Me.DataSorter Is Nothing Then Return

            colList = CType(Me.DataSorter.Items, ArrayList)
            If colList.Count <= 0 Then Return

            If col Is Nothing OrElse col.ReadColumn() Is Nothing Then
                For Each ceo As SortEntry In colList
                    row = CType(Me.TemplateRow.Clone(), CellState)
                    For Each val As Object In ceo
                        cell = New DataGridViewTextBoxCell
                        ' ToString is called on every value, so a Nothing value throws.
                        cell.Value = val.ToString()
                        row.Cells.Add(cell)
                    Next
                    Me.Rows.Add(row)
                Next
            Else
                Dim group As GridNodeBase = Nothing
                Dim groupValue As Object = Nothing
                Dim groupCount As Integer = 0

                For Each ceo As SortEntry In colList
                    row = CType(Me.TemplateRow.Clone(), CellState)
                    groupValue = ceo.ItemAt(col.ReadColumn().Index)
                    ' The model is compared with the raw cell value through IComparable, so the
                    ' model type must implement it against such values.
                    If group IsNot Nothing AndAlso CType(group, IComparable).CompareTo(groupValue) = 0 Then
                        row.Model = group
                        groupCount += 1
                    Else
                        If group IsNot Nothing Then group.WriteIndex(groupCount)
                        ' Each group gets its own clone, so every header keeps its own value and
                        ' flag while col stays untouched.
                        group = CType(CType(col, ICloneable).Clone(), GridNodeBase)
                        group.Value = groupValue
                        row.Model = group
                        row.IsGroupRow = True
                        row.Height = group.Height
                        ' A header row holds a single cell with the group value and takes its
                        ' height from the model.
                        row.CreateCells(Me, New Object() {group.Value})
                        Me.Rows.Add(row)
                        ' The clone used for the header was added to the grid, so the data row
                        ' needs a fresh one that shares the same model.
                        row = CType(Me.TemplateRow.Clone(), CellState)
                        row.Model = group
                        groupCount = 1
                    End If

                    For Each val As Object In ceo
                        cell = New DataGridViewTextBoxCell
                        cell.Value = val.ToString()
                        row.Cells.Add(cell)
                    Next
                    Me.Rows.Add(row)
                    ' Written after every row, so the count is already right when the list ends
                    ' inside a group.
                    group.WriteIndex(groupCount)
                Next
            End If
        End Sub
#End Region

#Region " Expand/Contract "
        Private Sub ExpandCollection(ByVal Expand As Boolean)
            ' With no rows there is nothing to refresh, and Rows(0) below would throw.
            If Me.Rows.Count = 0 Then Return
            If Me.colColl Is Nothing Then Return

            ' Data rows share their header's model, so flagging the headers' models covers them
            ' too.
            Me.colColl.WriteFlag(Expand)
            For Each cw As CellState In Me.Rows
                If cw.IsGroupRow Then
                    cw.Model.WriteFlag(Expand)
                End If
            Next

            'toggle the first row twice to refresh the grid
            Me.Rows(0).Visible = Not Me.Rows(0).Visible
            Me.Rows(0).Visible = Not Me.Rows(0).Visible
        End Sub
#End Region

#Region " Sort Data "
        ''' <summary>
        ''' Sorting before any SetDataSource builds the sorter over the grid itself, which
        ''' GetSorterOwner reports as Nothing.
        ''' </summary>
        Public Overloads Overrides Sub Sort(ByVal comparer As IComparer)
            If Me.DataSorter Is Nothing Then
                Me.DataSorter = New DataSourceSorter(Me, Nothing)
            End If
            Me.DataSorter.Sort2(comparer)
            Me.UnBindCollection(Me.colColl)
        End Sub

        Public Overloads Overrides Sub Sort(ByVal col As DataGridViewColumn, ByVal dir As ListSortDirection)
            If Me.DataSorter Is Nothing Then
                Me.DataSorter = New DataSourceSorter(Me, Nothing)
            End If
            ' The sorter receives only the column index and direction, and the rows are rebuilt
            ' with the current grouping.
            Me.DataSorter.Sort2(New SortRequest(col.Index, dir))
            Me.UnBindCollection(Me.colColl)
        End Sub
#End Region

#Region " Event Handlers "
        ''' <summary>
        ''' Group header rows cannot be edited; data rows go to the base handler.
        ''' </summary>
        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            Dim row As CellState = CType(Me.Rows(e.RowIndex), CellState)
            If row.IsGroupRow Then
                e.Cancel = True
            Else
                MyBase.OnCellBeginEdit(e)
            End If
        End Sub

        ''' <summary>
        ''' Only a double-click on a group header row toggles its model; clicks on the column header
        ''' (RowIndex -1) and on data rows go to the base handler.
        ''' </summary>
        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            Dim row As CellState = Nothing
            Dim fhit As Boolean

            fhit = e.RowIndex >= 0
            If fhit Then
                row = CType(Me.Rows(e.RowIndex), CellState)
                fhit = row.IsGroupRow
            End If

            If fhit Then
                row.Model.WriteFlag(Not row.Model.ReadFlag())
                ' Hiding and re-showing the row forces the grid to repaint it with the new flag.
                row.Visible = False
                row.Visible = True
            Else
                MyBase.OnCellDoubleClick(e)
            End If
        End Sub

        Protected Overrides Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
            ' A mouse-down on the column header returns without calling the base handler.
            If e.RowIndex < 0 Then Return

            Dim row As CellState = CType(Me.Rows(e.RowIndex), CellState)
            ' Only a hit on the header's icon toggles the group; other clicks go to the base
            ' handler.
            If row.IsGroupRow AndAlso row.IsIconHit(e) Then
                Debug.WriteLine("" & DateTime.Now.Ticks.ToString())
                row.Model.WriteFlag(Not row.Model.ReadFlag())
                row.Visible = False
                row.Visible = True
            Else
                MyBase.OnCellMouseDown(e)
            End If
        End Sub
#End Region

    End Class
End Namespace
