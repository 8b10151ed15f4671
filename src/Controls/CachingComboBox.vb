' Shows a drop-down list whose items are drawn by hand, each as an image followed by its value
' text. When the control creates its child-control collection, it also builds ItemSource and links
' it to the combo box's own item list. The draw handler then looks up each holder in ItemSource by
' item index. SetReady turns image drawing on or off, and while it is off only the text is drawn.
Imports App.Imaging
Imports App.Controls
Namespace Controls
Friend Class CachingComboBox
    Inherits ComboBox
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ItemSource As ImageHolderCollection(Of ImageHolder)
        Get
            Return _itemSource
        End Get
        Set(value As ImageHolderCollection(Of ImageHolder))
            _itemSource = value
        End Set
    End Property
    Private _itemSource As ImageHolderCollection(Of ImageHolder)
    ''' <summary>
    ''' Starts as True, so images are drawn until SetReady(False) is called.
    ''' </summary>
    Private _isReady As Boolean = True
    Public Function IsReady() As Boolean
        Return _isReady
    End Function
    Public Sub SetReady(value As Boolean)
        _isReady = value
    End Sub
    Public Sub New()
        ' DropDownList stops the user from typing. OwnerDrawVariable makes the control raise
        ' MeasureItem and DrawItem, which the handlers below answer.
        MyBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
        AddHandler DrawItem, AddressOf HandleDrawItem
        AddHandler MeasureItem, AddressOf HandleMeasureItem
        ' Mono builds the child-control collection, and with it ItemSource, before the items list exists.
        If ItemSource IsNot Nothing Then ItemSource.Items = Items
    End Sub
    Protected Overrides Function CreateControlsInstance() As System.Windows.Forms.Control.ControlCollection
        ItemSource = New ImageHolderCollection(Of ImageHolder)
        ItemSource.Items = Items
        AddHandler ItemSource.Changed, AddressOf HandleItemSourceChanged
        Return MyBase.CreateControlsInstance()
    End Function
    Private Sub HandleItemSourceChanged(sender As Object, e As EventArgs)
    End Sub
    Private Sub HandleMeasureItem(sender As Object, e As MeasureItemEventArgs)
        Dim measureGraphics As Graphics = CreateGraphics()
        Dim itemWidth As Integer = 0
        measureGraphics.Dispose()
    End Sub
    Private Sub HandleDrawItem(sender As Object, e As DrawItemEventArgs)
        e.DrawBackground()
        ' An index of -1 means there is no item to draw, so only the background and the focus
        ' rectangle appear.
        Dim showImage As Boolean = Not e.Index = -1
        If showImage Then
            Dim holder As ImageHolder = CType(ItemSource.Item(e.Index), ImageHolder)
            showImage = _isReady
            If showImage Then
                ' The image fills a square whose side is ItemHeight. With ItemHeight 16 and bounds
                ' X 4, it spans 4 to 20 and the text starts at 20.
                e.Graphics.DrawImage(holder.Image, e.Bounds.X, e.Bounds.Y, Me.ItemHeight, Me.ItemHeight)
                e.Graphics.DrawString(ItemSource.Item(e.Index).Value.ToString(), Me.Font, Brushes.Black, New RectangleF(e.Bounds.X + Me.ItemHeight, e.Bounds.Y, Me.DropDownWidth, Me.ItemHeight))
            Else
                ' Without the image, the text starts at the item's left edge.
                e.Graphics.DrawString(ItemSource.Item(e.Index).Value.ToString(), Me.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, Me.DropDownWidth, Me.ItemHeight))
            End If
        End If
        e.DrawFocusRectangle()
    End Sub
End Class
End Namespace
