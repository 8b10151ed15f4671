' Declares a Windows Forms window with its controls held as WithEvents fields, so event handlers
' can attach to them, plus private state flags, tick counters and data objects. The constructor
' builds the controls first, then hands closing, load and key-down handlers to binding helpers.
' Dispose releases the one held resource before the base form does its own cleanup.
Namespace App.Designer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Private _resource As Object
    Friend WithEvents _backgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents _backgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents _contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _deleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _backgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents _refreshTimer As System.Windows.Forms.Timer
    Friend WithEvents _panel1 As System.Windows.Forms.Panel
    Friend WithEvents _bottomPanel As System.Windows.Forms.Panel
    Friend WithEvents _detailsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents _comboBox42 As System.Windows.Forms.ComboBox
    Friend WithEvents _label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents _label7 As System.Windows.Forms.Label
    Friend WithEvents _label8 As System.Windows.Forms.Label
    Friend WithEvents _label6 As System.Windows.Forms.Label
    Friend WithEvents _textBox3 As Widgets3.PromptTextBox
    Friend WithEvents _checkBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents _textBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    Private _nameList As Object
    Private _isPending As Boolean
    Private _cachedState As Object
    Private _isCached As Boolean
    Private _loadedState As Object
    Private _isDirty As Boolean
    Private _startTicks As Long
    Private _elapsedTicks As Long
    ''' <summary>
    ''' In VB, field initializers like this one and _dataSource2 run before the constructor body, so
    ''' both objects already exist when InitializeComponent is called.
    ''' </summary>
    Private _dataSource As Object = New Dispatch2.DispatchRecord()
    Private _isBusy As Boolean = False
    Private _dataSource2 As Object = New Config.ResourceLoader()

    Public Sub New()
        InitializeComponent()
        ' The handlers are bound only after InitializeComponent has created the controls.
        BindFormClosing(Me, New FormClosingEventHandler(AddressOf HandleFormClosing))
        BindLoad(Me, New EventHandler(AddressOf HandleFormLoad))
        BindKeyDown(Me, New KeyEventHandler(AddressOf HandleKeyDown))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        Try
            ' e is true for an explicit Dispose call and false when called from a finalizer, so
            ' the resource is released only in the explicit case; when _resource is Nothing it is
            ' skipped.
            If (e) Then
                If Not (_resource Is Nothing) Then
                    CType(_resource, IDisposable).Dispose()
                End If

            End If
        Finally
            ' Sitting in Finally, the base disposal still runs if releasing _resource throws.
            MyBase.Dispose(e)
        End Try
    End Sub

End Class
End Namespace
