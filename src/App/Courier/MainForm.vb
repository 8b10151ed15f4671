' Declares the state of the main window: menu, tool and status strips, a navigation bar, a
' splitter, a tab control, timers, background workers and a serial port, plus many public Object
' fields grouped in triples. Construction runs the field initializers first, creating a separate
' chart-source form, a user-account object and a network-mode database connector.
' InitializeComponent then builds the controls, and only after that is the serial port handed to
' SerialTerminal.PortPoller with the OnDataReceived callback. The _components container ties
' component lifetime together, and Dispose releases it before the base form.
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.ComponentModel
Imports App.Sales.Connections

Namespace App.Courier
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private _components As Object

    ''' <summary>
    ''' WithEvents lets Handles clauses in this partial class bind to these controls; assigning a
    ''' new instance to a field moves its handlers to that instance.
    ''' </summary>
    Friend WithEvents _menuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents _toolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents _statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents _naviBar As BS.NavigationBar.NaviBar
    Friend WithEvents _mtSplitter As Global.SplitterControls.ThreeDSplitter
    Friend WithEvents _tabControl As Global.i.BsTabControl
    Friend WithEvents _timer1 As System.Windows.Forms.Timer
    Friend WithEvents _statusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _naviBand As BS.NavigationBar.NaviBand
    Friend WithEvents _systemSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _parameterSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _electronicScaleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _userManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _salesmanManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _branchManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dispatchFeeScriptMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _innerTerminalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _deliveryManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _receivingManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _collectOnDeliveryManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dataStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents _toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _toolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents _flowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents _imageButton1 As Global.Widgets.ImageButton
    Friend WithEvents _imageButton2 As Global.Widgets.ImageButton
    Friend WithEvents _imageButton3 As Global.Widgets.ImageButton
    Friend WithEvents _imageButton4 As Global.Widgets.ImageButton
    Friend WithEvents _statusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _statusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _statusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _backgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents _timer2 As System.Windows.Forms.Timer
    Friend WithEvents _backgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents _serialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents _timer5 As System.Windows.Forms.Timer
    Friend WithEvents _timer3 As System.Windows.Forms.Timer
    Friend WithEvents _deliveryScanMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _signScanMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _getOffScanMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _problemItemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _pickupScanMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _provinceCodeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _collectOnDeliveryEntryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _collectOnDeliveryHandoverMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _collectOnDeliveryQueryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _aboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _deliveryRecordMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _signingRecordMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _unsignedRecordMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _getOffRecordMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _pickupRecordMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _branchStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _getOffStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _deliveryStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _signingStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _pickupStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _unsignedStatisticsMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Public fields come in triples of an Object value, a companion Object and a Boolean that
    ''' starts False; because they are typed Object, every member access on them is late-bound and
    ''' resolved at run time.
    ''' </summary>
    Public Slot1Value As Object
    Public Slot1Extra As Object
    Public Slot1Flag As Boolean
    Public ContentSource As Object
    Public ContentBinding As Object
    Public ContentBound As Boolean
    Public ItemSource As Object
    Public ItemBinding As Object
    Public ItemBound As Boolean
    Public GridSource As Object
    Public GridBinding As Object
    Public GridBound As Boolean
    Public FirstService As Object
    Public FirstServiceBinding As Object
    Public FirstDone As Boolean
    Public SecondService As Object
    Public SecondServiceBinding As Object
    Public SecondDone As Boolean
    Public MenuSource As Object
    Public MenuBinding As Object
    Public MenuBound As Boolean
    ''' <summary>
    ''' This initializer constructs a separate form instance every time MainForm is constructed,
    ''' before InitializeComponent runs.
    ''' </summary>
    Public ChartSource As Object = New Global.App.Designer.MainForm()
    Public ChartBinding As Object
    Public ChartBound As Boolean
    Public FourthService As Object
    Public FourthServiceBinding As Object
    Public FourthDone As Boolean
    Public FifthService As Object
    Public FifthServiceBinding As Object
    Public FifthDone As Boolean
    Public SixthService As Object
    Public SixthServiceBinding As Object
    Public SixthDone As Boolean
    Public SeventhService As Object
    Public SeventhServiceBinding As Object
    Public SeventhDone As Boolean
    Public EighthService As Object
    Public EighthServiceBinding As Object
    Public EighthDone As Boolean
    Public NinthService As Object
    Public NinthServiceBinding As Object
    Public NinthDone As Boolean
    Public Slot15Value As Object
    Public Slot15Extra As Object
    Public Slot15Flag As Boolean
    Public EleventhService As Object
    Public EleventhServiceBinding As Object
    Public EleventhDone As Boolean
    Public Slot17Value As Object
    Public Slot17Extra As Object
    Public Slot17Flag As Boolean
    Public Slot18Value As Object
    Public Slot18Extra As Object
    Public Slot18Flag As Boolean
    Public FourteenthService As Object
    Public FourteenthServiceBinding As Object
    Public FourteenthDone As Boolean
    Public FifteenthService As Object
    Public FifteenthServiceBinding As Object
    Public FifteenthDone As Boolean
    Public SixteenthService As Object
    Public SixteenthServiceBinding As Object
    Public SixteenthDone As Boolean
    Public SeventeenthService As Object
    Public SeventeenthServiceBinding As Object
    Public SeventeenthDone As Boolean

    ''' <summary>
    ''' Port settings are untyped Object fields that start as Nothing; IsPortOpen starts False, so
    ''' the port counts as closed until some code sets it.
    ''' </summary>
    Dim ConfigPath As Object
    Dim PortName As Object
    Dim BaudRateText As Object
    Dim DataBitsText As Object
    Dim StopBitsText As Object
    Dim ParityText As Object
    Private IsPortOpen As Boolean = False

    ''' <summary>
    ''' Field initializers run after the base Form constructor and before the body of New, so this
    ''' account object and the connector below already exist when InitializeComponent is called.
    ''' </summary>
    Dim QueryResult As Object = New Global.StoreManagement.UserAccount()
    Dim IsRunning As Boolean = False

    Dim IsConnected As Boolean = False
    ''' <summary>
    ''' One connector is created per form, in LoadMode.Network; IsConnected starts False
    ''' independently of whatever state the connector holds.
    ''' </summary>
    Dim Connection As Object = New DatabaseConnector(Global.cw.ln.LoadMode.Network)

    ''' <summary>
    ''' The order inside New matters: controls and the component container must exist before
    ''' anything is attached to them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent so _components and _serialPort1 are already set. CType
        ' to IContainer throws InvalidCastException if _components holds anything else, and passes
        ' Nothing through if it is still unset. OnDataReceived is passed as a delegate for the
        ' poller to call.
        SerialTerminal.PortPoller.Attach(CType(_components, System.ComponentModel.IContainer), _serialPort1, AddressOf OnDataReceived)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Form releases its handle and child controls even when
        ' disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone; the Nothing check covers a form whose container was never created.
            If disposing AndAlso _components IsNot Nothing Then
                ' _components is typed Object, so this Dispose call is resolved late-bound at run
                ' time rather than checked at compile time.
                _components.Dispose()
            End If
        Finally
            ' Runs on both the explicit and the finalizer path, passing the same disposing flag on
            ' so the base class can make the same distinction.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
