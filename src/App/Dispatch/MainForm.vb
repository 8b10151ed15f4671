Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace App.Dispatch
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Friend Class MainForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Declared as Object, so the Dispose call below is bound at run time rather than checked
        ''' at compile time.
        ''' </summary>
        Private _resource As Object
        Friend WithEvents _mainToolStrip As System.Windows.Forms.ToolStrip
        Friend WithEvents _firstButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents _firstSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents _secondButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents _secondSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents _thirdButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents _thirdSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents _fourthButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents _fourthSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents _fifthButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents _dataGrid As System.Windows.Forms.DataGridView
        Friend WithEvents _leftPanel As System.Windows.Forms.Panel
        Friend WithEvents _rightPanel As System.Windows.Forms.Panel
        Friend WithEvents _titleLabel As System.Windows.Forms.Label
        Friend WithEvents _titleBox As System.Windows.Forms.TextBox
        Friend WithEvents _codeLabel As System.Windows.Forms.Label
        Friend WithEvents _codeBox As System.Windows.Forms.TextBox
        Friend WithEvents _dateLabel As System.Windows.Forms.Label
        Friend WithEvents _dateBox As System.Windows.Forms.TextBox
        Friend WithEvents _amountLabel As System.Windows.Forms.Label
        Friend WithEvents _noteLabel As System.Windows.Forms.Label
        Friend WithEvents _noteBox As System.Windows.Forms.TextBox
        Friend WithEvents _statusLabel As System.Windows.Forms.Label
        Friend WithEvents _statusBox As System.Windows.Forms.TextBox
        Friend WithEvents _ownerLabel As System.Windows.Forms.Label
        Friend WithEvents _ownerDetailLabel As System.Windows.Forms.Label
        Friend WithEvents _loadWorker As System.ComponentModel.BackgroundWorker
        Friend WithEvents _categoryCombo As System.Windows.Forms.ComboBox
        Friend WithEvents _searchBox As Global.Controls.CachingComboBox
        Friend WithEvents _pageSelector As System.Windows.Forms.ComboBox
        ''' <summary>
        ''' Field initializers run before the constructor body, so this record and _pendingValue
        ''' already exist when InitializeComponent builds the controls.
        ''' </summary>
        Private _currentItem As Object = New Global.Dispatch2.DispatchRecord()
        ''' <summary>
        ''' Starts False, so no work is marked in progress when the form is created.
        ''' </summary>
        Private _isBusy As Boolean
        Private _pendingValue As Object = New Global.Config.ResourceLoader()

        Public Sub New()
            InitializeComponent()
        End Sub

        'Form 重写 Dispose，以清理组件列表。
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                ' Only an explicit Dispose call releases _resource. When disposing is False the
                ' finalizer is running, and other managed objects may already be gone.
                If disposing AndAlso _resource IsNot Nothing Then
                    _resource.Dispose()
                End If
            Finally
                ' This runs in Finally so the base form and its controls are still disposed if
                ' releasing _resource throws.
                MyBase.Dispose(disposing)
            End Try
        End Sub
    End Class
End Namespace
