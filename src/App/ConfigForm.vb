' Defines part of a Windows Forms configuration form: the constructor builds its controls, and
' Dispose releases the shared component container before handing off to the base form. The
' WithEvents fields expose the controls and two BackgroundWorker instances to Handles-based event
' handlers. The private fields hold late-bound row, query and folder state, paging flags and
' running totals.
Namespace App
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns, so any setup that touches them must
    ''' come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Windows 窗体设计器所必需的
    Private _resourceHandle As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose call, not during finalization,
            ' and is skipped when it was never created.
            If disposing AndAlso _resourceHandle IsNot Nothing Then
                _resourceHandle.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still cleaned up even if releasing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents _backgroundLoader As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents _gridContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents _hintToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _sizeLabel As System.Windows.Forms.Label
    Friend WithEvents _dateLabel As System.Windows.Forms.Label
    Friend WithEvents _optionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _nameLabel As System.Windows.Forms.Label
    Friend WithEvents _nameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _typeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _typeLabel As System.Windows.Forms.Label
    Friend WithEvents _folderLabel As System.Windows.Forms.Label
    Friend WithEvents _titleLabel As System.Windows.Forms.Label
    Friend WithEvents _resultsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _helpLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents _rowContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _deleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _refreshWorker As System.ComponentModel.BackgroundWorker

    Private _rowData As Object
    Private _lastQuery As Object
    Private _hasMoreRows As Boolean
    Private _currentFolder As Object
    Private _hasMoreBuffer As Boolean
    Private _bytesScanned As Long
    Private _itemsFound As Long
    ''' <summary>
    ''' These field initializers run before the constructor body, so both objects already exist when
    ''' InitializeComponent is called.
    ''' </summary>
    Private _filterValue As Object = New Dispatch2.DispatchRecord()
    Private _dataSource As Object = New Config.ResourceLoader()
End Class
End Namespace
