Imports App.Imaging

Namespace App.Controls

    ''' <summary>
    ''' Provides a convenience (less typing) class for adding and removing
    ''' items of a ComboBox's item collection.
    ''' </summary>
    ''' <typeparam name="T0">An object type that will be represented by the box and the combobox.</typeparam>
    Class ImageHolderCollection(Of T0)
        Inherits Collections.CollectionBase

#Region "Shared attributes"

        ''' <summary>
        ''' A list of all the registered objects.
        ''' </summary>
        Private Shared WeakList As New List(Of WeakReference)

        ''' <summary>
        ''' Adds an object to the list. When the list is full, the dead
        ''' references are removed first.
        ''' </summary>
        ''' <param name="combo">The object to register.</param>
        Private Shared Sub Register(ByVal combo As Object)
            ' The list is shared by all instances, so every change happens under its lock.
            SyncLock WeakList
                ' Dead references are purged only when the next Add would grow the list. An empty
                ' list has Count and Capacity both 0, so the pass runs on nothing first.
                If WeakList.Count = WeakList.Capacity Then
                    Dim i, iMin As Integer
                    Dim ref As WeakReference

                    ' iMin is the next free slot; live references keep their order.
                    iMin = 0
                    For i = 0 To WeakList.Count - 1
                        ref = WeakList(i)
                        If ref.IsAlive Then
                            ' move the living reference up
                            If i <> iMin Then
                                WeakList(iMin) = WeakList(i)
                            End If
                            iMin += 1
                        End If
                    Next

                    WeakList.RemoveRange(iMin, WeakList.Count - iMin)
                    ' Trimming makes the next Add grow from the live count: capacity 8 with 3
                    ' alive becomes 3, then 6 after the Add.
                    WeakList.Capacity = WeakList.Count
                End If

                WeakList.Add(New WeakReference(combo))
            End SyncLock

        End Sub

#End Region

#Region "Shared and event registry"

        Public Event Changed As EventHandler

#End Region

#Region "Instance attributes"

        ''' <summary>
        ''' The engine to perform all the actions on the comboxes items.
        ''' </summary>
        Private _Items As System.Windows.Forms.ComboBox.ObjectCollection

#End Region

#Region "Instance collection"

        ''' <summary>
        ''' Must be set before any other member is used; they all work on this collection.
        ''' </summary>
        Public Property Items As System.Windows.Forms.ComboBox.ObjectCollection
            Get
                Return _Items
            End Get
            Set(ByVal value As System.Windows.Forms.ComboBox.ObjectCollection)
                _Items = value
            End Set
        End Property

        ''' <summary>
        ''' An item that is not an ImageHolder makes the Get throw.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As ImageHolder
            Get
                ' and, to formalize:
                Return CType(Items(index), ImageHolder)
            End Get
            Set(ByVal value As ImageHolder)
                Items(index) = value
            End Set
        End Property

        Public Function Add2(ByVal Value As ImageHolder) As Integer
            ' it is a combo box; add it:
            Dim i As Integer = Items.Add(Value)
            Return i
        End Function

        ''' <summary>
        ''' Returns -1 when the item is not in the list.
        ''' </summary>
        Public Function IndexOfItem(ByVal Value As ImageHolder) As Integer
            ' Find the 0-based index of the requested combo box item.
            Return Items.IndexOf(Value)
        End Function

        Public Sub Insert2(ByVal Index As Integer, ByVal Value As ImageHolder)
            ' it is a combo box; add it:
            Items.Insert(Index, Value)
        End Sub

        Public Sub Remove2(ByVal Value As ImageHolder)
            ' it is a combo box; remove it:
            Items.Remove(Value)
        End Sub

        Public Sub RemoveAll()
            Items.Clear()
        End Sub

        Public Function ItemCount() As Integer
            Return Items.Count
        End Function

        Public Function ContainsItem(ByVal Value As ImageHolder) As Boolean
            Return Items.Contains(Value)
        End Function

#End Region

    End Class

End Namespace
