' A Windows Forms window whose fields hold a toolbar of five buttons with separators, a data grid,
' two panels, labels, text boxes, two combo boxes and a background worker. The constructor runs
' InitializeComponent, and Dispose releases the held resource before passing control to the base
' form.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace App.Dispatch
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Friend Class MainForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Typed as Object, so the Dispose call below is bound late, at run time; while it is
        ''' Nothing, Dispose skips it.
        ''' </summary>
        Private _resource As Object
        Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
        Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
        Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
        ''' <summary>
        ''' Despite its name, this field holds a CachingComboBox rather than a TextBox.
        ''' </summary>
        Friend WithEvents TextBox8 As Global.Controls.CachingComboBox
        Friend WithEvents TextBox9 As System.Windows.Forms.ComboBox
        ''' <summary>
        ''' These initializers run as each form instance is built, before the rest of the
        ''' constructor body, so each form gets its own record and loader.
        ''' </summary>
        Private _currentItem As Object = New Global.Dispatch2.DispatchRecord()
        ''' <summary>
        ''' Starts as False.
        ''' </summary>
        Private _isBusy As Boolean
        Private _pendingValue As Object = New Global.Config.ResourceLoader()

        Public Sub New()
            InitializeComponent()
        End Sub

        'Form 重写 Dispose，以清理组件列表。
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The Finally block ensures the base form is disposed even if disposing the resource
            ' throws.
            Try
                ' Checking disposing means the resource is released only on an explicit Dispose,
                ' not on the finalizer path where disposing is False.
                If disposing AndAlso _resource IsNot Nothing Then
                    _resource.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub
    End Class
End Namespace
