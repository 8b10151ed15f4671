' Flattens a data source into rows of values ready for sorting. The constructor stores the source
' and the table name, then calls LoadData, which picks a loader by the runtime type of the source.
' Each loader fills MemberNames with column or property names. It also fills Items with one
' SortEntry per row, whose entries follow MemberNames order and whose Value is the source row or
' element itself. Sort2 then reorders Items in place by those Values.
Namespace DataSourceSorting
Partial Friend Class DataSourceSorter

    Private m_databaseObject As Object
    Private sourceName As String
    ''' <summary>
    ''' Declared as Object, but every loader assigns it an ArrayList of String names; it stays
    ''' Nothing when no loader matches the source type.
    ''' </summary>
    Public MemberNames As Object
    ''' <summary>
    ''' An ArrayList of SortEntry, one per kept source row, in load order until Sort2 runs.
    ''' </summary>
    Public Items As Object

    Public Sub New(ByVal aDatabase As Object,
                   ByVal aTable As String)
        Initialize(Me)
        m_databaseObject = aDatabase
        sourceName = aTable
        ' Data is read only once, here, so later changes to the source are not seen by this
        ' instance.
        LoadData()
    End Sub

    ' Per-instance start-up hook of the protector; its content is not in the source.
    Private Shared Sub Initialize(ByVal instance As Object)
    End Sub

    Public ReadOnly Property DataMember() As String
        Get
            Return sourceName
        End Get
    End Property

    Public ReadOnly Property DataSource() As Object
        Get
            Return m_databaseObject
        End Get
    End Property

    '目的:根据数据源类型读取数据
    Private Sub LoadData()
        ' The checks are not exclusive: a source matching more than one runs each matching loader,
        ' and since each loader starts with new lists, the last match wins.
        If TypeOf m_databaseObject Is ComponentModel.IListSource Then
            LoadFromDataSet()
        End If
        If TypeOf m_databaseObject Is IList Then
            LoadFromProperties()
        End If
        If TypeOf m_databaseObject Is GridControls.WeakRowGridView Then
            LoadFromGrid()
        End If
    End Sub

    '目的:把原始数据库中表转换为适配表格
    Private Sub LoadFromDataSet()
        MemberNames = New ArrayList()
        Items = New ArrayList()
        ' A DataTable is used directly and the table name is ignored; any other IListSource is
        ' cast to DataSet and its table is looked up by sourceName, so a different IListSource
        ' type fails the cast.
        Dim databaseObject As DataTable = If(TypeOf m_databaseObject Is DataTable, CType(m_databaseObject, DataTable), CType(m_databaseObject, DataSet).Tables.Item(sourceName))
        For Each oraginColumn As DataColumn In databaseObject.Columns

            CType(MemberNames, ArrayList).Add(oraginColumn.ColumnName)

        Next

        For Each row As DataRow In databaseObject.Rows

            Dim convertableCollection As New SortEntries.SortEntry(Me, row)

            ' Values are read by ordinal, so entry i lines up with MemberNames(i); for columns Id
            ' and Name, each entry holds row(0) then row(1).
            For Index As Integer = 0 To CType(MemberNames, ArrayList).Count - 1
                convertableCollection.AddEntry(row(Index))
            Next
            CType(Items, ArrayList).Add(convertableCollection)

        Next
    End Sub

    Private Sub LoadFromGrid()
        MemberNames = New ArrayList()
        Items = New ArrayList()
        Dim databaseObject As GridControls.WeakRowGridView = CType(m_databaseObject, GridControls.WeakRowGridView)
        For Each oraginColumn As DataGridViewColumn In databaseObject.Columns
            CType(MemberNames, ArrayList).Add(oraginColumn.Name)

        Next


        For Each row As bn.CellState In databaseObject.Rows
            ' Marked rows and the grid's new-row placeholder are left out, so Items can hold fewer
            ' entries than the grid has rows.
            If row.IsMarked OrElse row.IsNewRow Then Continue For
            Dim convertableCollection As New SortEntries.SortEntry(Me, row)
            For Index As Integer = 0 To CType(MemberNames, ArrayList).Count - 1

                convertableCollection.AddEntry(row.Cells(Index).Value)

            Next
            CType(Items, ArrayList).Add(convertableCollection)

        Next
    End Sub

    Private Sub LoadFromProperties()
        MemberNames = New ArrayList()
        Items = New ArrayList()
        Dim databaseObject As IList = CType(m_databaseObject, IList)
        ' An empty list leaves both collections empty rather than Nothing.
        If databaseObject.Count = 0 Then Return
        ' Member names come only from the first element's type. Every element is read by those
        ' names, so each one needs matching public properties. Indexed properties, such as a
        ' string's Chars, need an index to be read and are no column.
        Dim publicProperties As Reflection.PropertyInfo() = databaseObject(0).GetType().GetProperties().Where(Function(p) p.GetIndexParameters().Length = 0).ToArray()
        For Each publicProperty As Reflection.PropertyInfo In publicProperties
            CType(MemberNames, ArrayList).Add(publicProperty.Name)
        Next

        For Each entity As Object In databaseObject
            Dim convertableCollection As New SortEntries.SortEntry(Me, entity)
            For Each property1 As System.Reflection.PropertyInfo In publicProperties

                ' The property is looked up by name on each element's own runtime type, so
                ' elements of different types still load when each has the needed public instance
                ' properties.
                convertableCollection.AddEntry(entity.GetType().InvokeMember(property1.Name,
                                                       Reflection.BindingFlags.GetProperty Or
                                                       Reflection.BindingFlags.Public Or
                                                       Reflection.BindingFlags.Instance,
                                                       Nothing,
                                                       entity,
                                                       Nothing))
            Next
            CType(Items, ArrayList).Add(convertableCollection)

        Next
    End Sub

    Public Sub Sort2(ByVal aSorter As IComparer)
        ' The comparer receives each entry's Value, meaning the DataRow, grid row or list element,
        ' not the extracted values; ArrayList.Sort is not stable, so entries that compare equal
        ' may change order.
        CType(Items, ArrayList).Sort(New SortComparers.ItemValueComparer(aSorter))
    End Sub

End Class
End Namespace
