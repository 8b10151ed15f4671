Namespace App.Courier
Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each Get/Set pair below reads or replaces one private field of the form it is passed. Shared
    ''' code outside an instance can reach the form's components this way. A Nothing form raises
    ''' NullReferenceException.
    ''' </summary>
    Friend Shared Function GetMenuStrip(ByVal form As MainForm) As MenuStrip
        Return form._menuStrip
    End Function

    ''' <summary>
    ''' Setters only swap the field reference. The new strip is not added to the form's Controls,
    ''' and the old one is neither removed nor disposed, so the caller must attach the replacement
    ''' itself.
    ''' </summary>
    Friend Shared Sub SetMenuStrip(ByVal form As MainForm, ByVal value As MenuStrip)
        form._menuStrip = value
    End Sub

    ''' <summary>
    ''' The getters return Nothing until something has assigned the field, so callers that read
    ''' before setup must allow for it.
    ''' </summary>
    Friend Shared Function GetSystemSettingsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._systemSettingsMenuItem
    End Function

    ''' <summary>
    ''' The setter names for the system-settings, parameter-settings and scale items omit "Menu",
    ''' unlike their getters. Pair getters and setters by the field they touch, not by name.
    ''' </summary>
    Friend Shared Sub SetSystemSettingsItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._systemSettingsMenuItem = value
    End Sub

    Friend Shared Function GetParameterSettingsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._parameterSettingsMenuItem
    End Function

    Friend Shared Sub SetParameterSettingsItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._parameterSettingsMenuItem = value
    End Sub

    ''' <summary>
    ''' Reads _electronicScaleMenuItem; SetScaleItem below writes the same field.
    ''' </summary>
    Friend Shared Function GetScaleMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._electronicScaleMenuItem
    End Function

    Friend Shared Sub SetScaleItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._electronicScaleMenuItem = value
    End Sub

    Friend Shared Function GetUserManagementMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._userManagementMenuItem
    End Function

    Friend Shared Sub SetUserManagementItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._userManagementMenuItem = value
    End Sub

    Friend Shared Function GetSalesmanMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._salesmanManagementMenuItem
    End Function

    Friend Shared Sub SetSalesmanMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._salesmanManagementMenuItem = value
    End Sub

    Friend Shared Function GetBranchMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._branchManagementMenuItem
    End Function

    Friend Shared Sub SetBranchMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._branchManagementMenuItem = value
    End Sub

    ''' <summary>
    ''' The getter and setter say DeliveryFee, but the field they share is
    ''' _dispatchFeeScriptMenuItem.
    ''' </summary>
    Friend Shared Function GetDeliveryFeeScriptMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._dispatchFeeScriptMenuItem
    End Function

    Friend Shared Sub SetDeliveryFeeScriptMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._dispatchFeeScriptMenuItem = value
    End Sub

    ''' <summary>
    ''' "Inhouse" in these two names maps to the _innerTerminalMenuItem field.
    ''' </summary>
    Friend Shared Function GetInhouseTerminalMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._innerTerminalMenuItem
    End Function

    Friend Shared Sub SetInhouseTerminalMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._innerTerminalMenuItem = value
    End Sub

    Friend Shared Function GetProvinceCodeMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._provinceCodeMenuItem
    End Function

    Friend Shared Sub SetProvinceCodeMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._provinceCodeMenuItem = value
    End Sub

    Friend Shared Function GetDeliveryManagementMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._deliveryManagementMenuItem
    End Function

    Friend Shared Sub SetDeliveryManagementMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._deliveryManagementMenuItem = value
    End Sub

    ''' <summary>
    ''' "Alight" in these names maps to the _getOff fields here and in the record and statistics
    ''' pairs further down.
    ''' </summary>
    Friend Shared Function GetAlightScanMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._getOffScanMenuItem
    End Function

    Friend Shared Sub SetAlightScanMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._getOffScanMenuItem = value
    End Sub

    Friend Shared Function GetDeliveryScanMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._deliveryScanMenuItem
    End Function

    Friend Shared Sub SetDeliveryScanMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._deliveryScanMenuItem = value
    End Sub

    ''' <summary>
    ''' Reads the scan item; the record and statistics items use the separate _signing fields.
    ''' </summary>
    Friend Shared Function GetSignScanMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._signScanMenuItem
    End Function

    Friend Shared Sub SetSignScanMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._signScanMenuItem = value
    End Sub

    Friend Shared Function GetProblemItemMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._problemItemMenuItem
    End Function

    Friend Shared Sub SetProblemItemMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._problemItemMenuItem = value
    End Sub

    Friend Shared Function GetReceivingManagementMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._receivingManagementMenuItem
    End Function

    Friend Shared Sub SetReceivingManagementMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._receivingManagementMenuItem = value
    End Sub

    Friend Shared Function GetPickupScanMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._pickupScanMenuItem
    End Function

    Friend Shared Sub SetPickupScanMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._pickupScanMenuItem = value
    End Sub

    ''' <summary>
    ''' The four Cod pairs from here on each map to a _collectOnDelivery field of the same suffix:
    ''' Management, Entry, Handover and Query.
    ''' </summary>
    Friend Shared Function GetCodManagementMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._collectOnDeliveryManagementMenuItem
    End Function

    Friend Shared Sub SetCodManagementMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._collectOnDeliveryManagementMenuItem = value
    End Sub

    Friend Shared Function GetCodEntryMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._collectOnDeliveryEntryMenuItem
    End Function

    Friend Shared Sub SetCodEntryMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._collectOnDeliveryEntryMenuItem = value
    End Sub

    Friend Shared Function GetCodHandoverMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._collectOnDeliveryHandoverMenuItem
    End Function

    Friend Shared Sub SetCodHandoverMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._collectOnDeliveryHandoverMenuItem = value
    End Sub

    Friend Shared Function GetCodQueryMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._collectOnDeliveryQueryMenuItem
    End Function

    Friend Shared Sub SetCodQueryMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._collectOnDeliveryQueryMenuItem = value
    End Sub

    Friend Shared Function GetDataStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._dataStatisticsMenuItem
    End Function

    Friend Shared Sub SetDataStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._dataStatisticsMenuItem = value
    End Sub

    ''' <summary>
    ''' Shares _getOffRecordMenuItem with SetAlightRecordMenuItem.
    ''' </summary>
    Friend Shared Function GetAlightRecordMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._getOffRecordMenuItem
    End Function

    Friend Shared Sub SetAlightRecordMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._getOffRecordMenuItem = value
    End Sub

    Friend Shared Function GetDeliveryRecordMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._deliveryRecordMenuItem
    End Function

    Friend Shared Sub SetDeliveryRecordMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._deliveryRecordMenuItem = value
    End Sub

    ''' <summary>
    ''' Sign in the name, _signingRecordMenuItem in the field.
    ''' </summary>
    Friend Shared Function GetSignRecordMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._signingRecordMenuItem
    End Function

    Friend Shared Sub SetSignRecordMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._signingRecordMenuItem = value
    End Sub

    Friend Shared Function GetPickupRecordMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._pickupRecordMenuItem
    End Function

    Friend Shared Sub SetPickupRecordMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._pickupRecordMenuItem = value
    End Sub

    ''' <summary>
    ''' This one is typed ToolStripSeparator, not ToolStripMenuItem, so it cannot be used where a
    ''' menu item with DropDownItems is expected.
    ''' </summary>
    Friend Shared Function GetSeparator2(ByVal form As MainForm) As ToolStripSeparator
        Return form._toolStripSeparator2
    End Function

    Friend Shared Sub SetSeparator2(ByVal form As MainForm, ByVal value As ToolStripSeparator)
        form._toolStripSeparator2 = value
    End Sub

    Friend Shared Function GetUnsignedRecordMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._unsignedRecordMenuItem
    End Function

    Friend Shared Sub SetUnsignedRecordMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._unsignedRecordMenuItem = value
    End Sub

    Friend Shared Function GetBranchStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._branchStatisticsMenuItem
    End Function

    Friend Shared Sub SetBranchStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._branchStatisticsMenuItem = value
    End Sub

    ''' <summary>
    ''' Shares _getOffStatisticsMenuItem with the setter below.
    ''' </summary>
    Friend Shared Function GetAlightStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._getOffStatisticsMenuItem
    End Function

    Friend Shared Sub SetAlightStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._getOffStatisticsMenuItem = value
    End Sub

    Friend Shared Function GetDeliveryStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._deliveryStatisticsMenuItem
    End Function

    Friend Shared Sub SetDeliveryStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._deliveryStatisticsMenuItem = value
    End Sub

    ''' <summary>
    ''' Shares _signingStatisticsMenuItem with the setter below.
    ''' </summary>
    Friend Shared Function GetSignStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._signingStatisticsMenuItem
    End Function

    Friend Shared Sub SetSignStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._signingStatisticsMenuItem = value
    End Sub

    Friend Shared Function GetPickupStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._pickupStatisticsMenuItem
    End Function

    Friend Shared Sub SetPickupStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._pickupStatisticsMenuItem = value
    End Sub

    Friend Shared Function GetUnsignedStatisticsMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._unsignedStatisticsMenuItem
    End Function

    Friend Shared Sub SetUnsignedStatisticsMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._unsignedStatisticsMenuItem = value
    End Sub

    Friend Shared Function GetHelpMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._helpMenuItem
    End Function

    Friend Shared Sub SetHelpMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._helpMenuItem = value
    End Sub

    Friend Shared Function GetAboutMenuItem(ByVal form As MainForm) As ToolStripMenuItem
        Return form._aboutMenuItem
    End Function

    Friend Shared Sub SetAboutMenuItem(ByVal form As MainForm, ByVal value As ToolStripMenuItem)
        form._aboutMenuItem = value
    End Sub

    ''' <summary>
    ''' The tool strip is a separate strip from the menu strip returned by GetMenuStrip; the two
    ''' buttons and Separator1 below are separate fields, not looked up from this strip's Items.
    ''' </summary>
    Friend Shared Function GetToolStrip(ByVal form As MainForm) As ToolStrip
        Return form._toolStrip
    End Function

    Friend Shared Sub SetToolStrip(ByVal form As MainForm, ByVal value As ToolStrip)
        form._toolStrip = value
    End Sub

    Friend Shared Function GetToolStripButton1(ByVal form As MainForm) As ToolStripButton
        Return form._toolStripButton1
    End Function

    Friend Shared Sub SetToolStripButton1(ByVal form As MainForm, ByVal value As ToolStripButton)
        form._toolStripButton1 = value
    End Sub

    Friend Shared Function GetSeparator1(ByVal form As MainForm) As ToolStripSeparator
        Return form._toolStripSeparator1
    End Function

    Friend Shared Sub SetSeparator1(ByVal form As MainForm, ByVal value As ToolStripSeparator)
        form._toolStripSeparator1 = value
    End Sub

    Friend Shared Function GetToolStripButton2(ByVal form As MainForm) As ToolStripButton
        Return form._toolStripButton2
    End Function

    Friend Shared Sub SetToolStripButton2(ByVal form As MainForm, ByVal value As ToolStripButton)
        form._toolStripButton2 = value
    End Sub

    ''' <summary>
    ''' The status strip and its four labels are held in five separate fields; replacing the strip
    ''' through SetStatusStrip does not change the label fields.
    ''' </summary>
    Friend Shared Function GetStatusStrip(ByVal form As MainForm) As StatusStrip
        Return form._statusStrip
    End Function

    Friend Shared Sub SetStatusStrip(ByVal form As MainForm, ByVal value As StatusStrip)
        form._statusStrip = value
    End Sub

    Friend Shared Function GetStatusLabel1(ByVal form As MainForm) As ToolStripStatusLabel
        Return form._statusLabel1
    End Function

    Friend Shared Sub SetStatusLabel1(ByVal form As MainForm, ByVal value As ToolStripStatusLabel)
        form._statusLabel1 = value
    End Sub

    Friend Shared Function GetStatusLabel2(ByVal form As MainForm) As ToolStripStatusLabel
        Return form._statusLabel2
    End Function

    Friend Shared Sub SetStatusLabel2(ByVal form As MainForm, ByVal value As ToolStripStatusLabel)
        form._statusLabel2 = value
    End Sub

    Friend Shared Function GetStatusLabel3(ByVal form As MainForm) As ToolStripStatusLabel
        Return form._statusLabel3
    End Function

    Friend Shared Sub SetStatusLabel3(ByVal form As MainForm, ByVal value As ToolStripStatusLabel)
        form._statusLabel3 = value
    End Sub

    Friend Shared Function GetStatusLabel4(ByVal form As MainForm) As ToolStripStatusLabel
        Return form._statusLabel4
    End Function

    Friend Shared Sub SetStatusLabel4(ByVal form As MainForm, ByVal value As ToolStripStatusLabel)
        form._statusLabel4 = value
    End Sub

    ''' <summary>
    ''' NaviBar and NaviBand are kept apart; SetNaviBarActiveBand further down links a band to a
    ''' bar.
    ''' </summary>
    Friend Shared Function GetNaviBar(ByVal form As MainForm) As BS.NavigationBar.NaviBar
        Return form._naviBar
    End Function

    Friend Shared Sub SetNaviBar(ByVal form As MainForm, ByVal value As BS.NavigationBar.NaviBar)
        form._naviBar = value
    End Sub

    Friend Shared Function GetNaviBand(ByVal form As MainForm) As BS.NavigationBar.NaviBand
        Return form._naviBand
    End Function

    Friend Shared Sub SetNaviBand(ByVal form As MainForm, ByVal value As BS.NavigationBar.NaviBand)
        form._naviBand = value
    End Sub

    ''' <summary>
    ''' The flow panel and the four image buttons below are separate fields, so a button set here is
    ''' not placed inside the panel automatically.
    ''' </summary>
    Friend Shared Function GetFlowLayoutPanel(ByVal form As MainForm) As FlowLayoutPanel
        Return form._flowLayoutPanel
    End Function

    Friend Shared Sub SetFlowLayoutPanel(ByVal form As MainForm, ByVal value As FlowLayoutPanel)
        form._flowLayoutPanel = value
    End Sub

    ''' <summary>
    ''' The getters count First to Fourth while the setters use 1 to 4; both map to _imageButton1 to
    ''' _imageButton4 in that order.
    ''' </summary>
    Friend Shared Function GetFirstImageButton(ByVal form As MainForm) As Widgets.ImageButton
        Return form._imageButton1
    End Function

    Friend Shared Sub SetImageButton1(ByVal form As MainForm, ByVal value As Widgets.ImageButton)
        form._imageButton1 = value
    End Sub

    Friend Shared Function GetSecondImageButton(ByVal form As MainForm) As Widgets.ImageButton
        Return form._imageButton2
    End Function

    Friend Shared Sub SetImageButton2(ByVal form As MainForm, ByVal value As Widgets.ImageButton)
        form._imageButton2 = value
    End Sub

    Friend Shared Function GetThirdImageButton(ByVal form As MainForm) As Widgets.ImageButton
        Return form._imageButton3
    End Function

    Friend Shared Sub SetImageButton3(ByVal form As MainForm, ByVal value As Widgets.ImageButton)
        form._imageButton3 = value
    End Sub

    Friend Shared Function GetFourthImageButton(ByVal form As MainForm) As Widgets.ImageButton
        Return form._imageButton4
    End Function

    Friend Shared Sub SetImageButton4(ByVal form As MainForm, ByVal value As Widgets.ImageButton)
        form._imageButton4 = value
    End Sub

    ''' <summary>
    ''' The Get names use letters while the Set names use numbers. GetDesignerItemA reads _timer1,
    ''' the same field SetTimer1 writes.
    ''' </summary>
    Friend Shared Function GetDesignerItemA(ByVal form As MainForm) As System.Windows.Forms.Timer
        Return form._timer1
    End Function

    Friend Shared Sub SetTimer1(ByVal form As MainForm, ByVal value As System.Windows.Forms.Timer)
        form._timer1 = value
    End Sub

    ''' <summary>
    ''' GetDesignerItemE pairs with SetBackgroundWorker1 on _backgroundWorker1.
    ''' </summary>
    Friend Shared Function GetDesignerItemE(ByVal form As MainForm) As System.ComponentModel.BackgroundWorker
        Return form._backgroundWorker1
    End Function

    Friend Shared Sub SetBackgroundWorker1(ByVal form As MainForm, ByVal value As System.ComponentModel.BackgroundWorker)
        form._backgroundWorker1 = value
    End Sub

    ''' <summary>
    ''' GetDesignerItemB pairs with SetTimer2 on _timer2.
    ''' </summary>
    Friend Shared Function GetDesignerItemB(ByVal form As MainForm) As System.Windows.Forms.Timer
        Return form._timer2
    End Function

    Friend Shared Sub SetTimer2(ByVal form As MainForm, ByVal value As System.Windows.Forms.Timer)
        form._timer2 = value
    End Sub

    Friend Shared Function GetBackgroundWorker2(ByVal form As MainForm) As System.ComponentModel.BackgroundWorker
        Return form._backgroundWorker2
    End Function

    Friend Shared Sub SetBackgroundWorker2(ByVal form As MainForm, ByVal value As System.ComponentModel.BackgroundWorker)
        form._backgroundWorker2 = value
    End Sub

    ''' <summary>
    ''' GetDesignerItemF pairs with SetSerialPort on _serialPort1.
    ''' </summary>
    Friend Shared Function GetDesignerItemF(ByVal form As MainForm) As System.IO.Ports.SerialPort
        Return form._serialPort1
    End Function

    Friend Shared Sub SetSerialPort(ByVal form As MainForm, ByVal value As System.IO.Ports.SerialPort)
        form._serialPort1 = value
    End Sub

    ''' <summary>
    ''' GetDesignerItemC reads _timer5, and its setter SetTimer3 also writes _timer5. The number in
    ''' the setter name does not match the field.
    ''' </summary>
    Friend Shared Function GetDesignerItemC(ByVal form As MainForm) As System.Windows.Forms.Timer
        Return form._timer5
    End Function

    Friend Shared Sub SetTimer3(ByVal form As MainForm, ByVal value As System.Windows.Forms.Timer)
        form._timer5 = value
    End Sub

    ''' <summary>
    ''' GetDesignerItemD reads _timer3, and its setter is SetTimer4. So _timer3 is written by
    ''' SetTimer4, not by SetTimer3.
    ''' </summary>
    Friend Shared Function GetDesignerItemD(ByVal form As MainForm) As System.Windows.Forms.Timer
        Return form._timer3
    End Function

    Friend Shared Sub SetTimer4(ByVal form As MainForm, ByVal value As System.Windows.Forms.Timer)
        form._timer3 = value
    End Sub

    Friend Shared Function GetTabControl(ByVal form As MainForm) As i.BsTabControl
        Return form._tabControl
    End Function

    Friend Shared Sub SetTabControl(ByVal form As MainForm, ByVal value As i.BsTabControl)
        form._tabControl = value
    End Sub

    ''' <summary>
    ''' The splitter field is _mtSplitter; the SetBorderPanel helpers further down act on this kind
    ''' of control.
    ''' </summary>
    Friend Shared Function GetSplitter(ByVal form As MainForm) As SplitterControls.ThreeDSplitter
        Return form._mtSplitter
    End Function

    Friend Shared Sub SetSplitter(ByVal form As MainForm, ByVal value As SplitterControls.ThreeDSplitter)
        form._mtSplitter = value
    End Sub

    ''' <summary>
    ''' The argument is never read, so ResolveType(GetTypeHandle(n)) yields GetType(MainForm) for
    ''' any n, including 0 or negative values.
    ''' </summary>
    Friend Shared Function GetTypeHandle(ByVal token As Integer) As RuntimeTypeHandle
        ' The token names this form's type in the original build; in this build that type is MainForm.
        Return GetType(MainForm).TypeHandle
    End Function

    ''' <summary>
    ''' Turns a handle back into its Type; a default, empty RuntimeTypeHandle gives Nothing.
    ''' </summary>
    Friend Shared Function ResolveType(ByVal handle As RuntimeTypeHandle) As Type
        Return Type.GetTypeFromHandle(handle)
    End Function

    ''' <summary>
    ''' The resources argument must be a ComponentResourceManager, or DirectCast raises
    ''' InvalidCastException. The key is converted with CStr, and GetObject returns Nothing when no
    ''' resource has that name.
    ''' </summary>
    Friend Shared Function GetResourceObject(ByVal resources As Object, ByVal key As Object) As Object
        Return DirectCast(resources, System.ComponentModel.ComponentResourceManager).GetObject(CStr(key))
    End Function

    ''' <summary>
    ''' Six image getters start here, and each returns Nothing. Assigning one to an Image property,
    ''' for example through SetToolStripItemImage, leaves the target without an image rather than
    ''' raising.
    ''' </summary>
    Friend Shared Function GetImageResource1() As Image
        Return Nothing
    End Function

    Friend Shared Function GetImageResource2() As Image
        Return Nothing
    End Function

    Friend Shared Function GetCstResource() As Image
        Return Nothing
    End Function

    Friend Shared Function GetCsuResource() As Image
        Return Nothing
    End Function

    Friend Shared Function GetCsvResource() As Image
        Return Nothing
    End Function

    Friend Shared Function GetCtpResource() As Image
        Return Nothing
    End Function

    ''' <summary>
    ''' Each colour getter returns a fixed Color value.
    ''' </summary>
    Friend Shared Function GetTransparentColor() As Color
        Return Color.Transparent
    End Function

    Friend Shared Function GetWhiteColor() As Color
        Return Color.White
    End Function

    Friend Shared Function GetBlackColor() As Color
        Return Color.Black
    End Function

    ''' <summary>
    ''' Magenta is returned as a plain colour; SetImageTransparentColor is where a colour is used as
    ''' a transparency key.
    ''' </summary>
    Friend Shared Function GetMagentaColor() As Color
        Return Color.Magenta
    End Function

    ''' <summary>
    ''' Unlike the fixed colours above, this follows the user's current system colour scheme.
    ''' </summary>
    Friend Shared Function GetButtonHighlightColor() As Color
        Return SystemColors.ButtonHighlight
    End Function

    ''' <summary>
    ''' Alpha is always 255, so the colour is opaque; for example, (255, 128, 0) gives opaque
    ''' orange. Any component outside 0 to 255 makes Color.FromArgb raise ArgumentException.
    ''' </summary>
    Friend Shared Function CreateColorFromRgb(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
        Return Color.FromArgb(red, green, blue)
    End Function

    ''' <summary>
    ''' Gives the horizontal double-arrow resize cursor, suited to a control dragged left and right.
    ''' </summary>
    Friend Shared Function GetSizeWECursor() As Cursor
        Return Cursors.SizeWE
    End Function

    ''' <summary>
    ''' Returns the live collection, so adding to or removing from it changes the control's children
    ''' at once.
    ''' </summary>
    Friend Shared Function GetControls(ByVal control As Object) As Control.ControlCollection
        Return DirectCast(control, Control).Controls
    End Function

    ''' <summary>
    ''' Both arguments are late-checked with DirectCast. A non-Control value raises
    ''' InvalidCastException, and a control already parented elsewhere is moved to this collection.
    ''' </summary>
    Friend Shared Sub AddControl(ByVal controls As Object, ByVal control As Object)
        DirectCast(controls, Control.ControlCollection).Add(DirectCast(control, Control))
    End Sub

    ''' <summary>
    ''' Items of a ToolStrip, which includes MenuStrip and StatusStrip as subclasses.
    ''' </summary>
    Friend Shared Function GetToolStripItems(ByVal strip As Object) As ToolStripItemCollection
        Return DirectCast(strip, ToolStrip).Items
    End Function

    ''' <summary>
    ''' Sub-items shown when the menu item opens. The argument must be a ToolStripMenuItem, so a
    ''' separator fails the cast.
    ''' </summary>
    Friend Shared Function GetDropDownItems(ByVal item As Object) As ToolStripItemCollection
        Return DirectCast(item, ToolStripMenuItem).DropDownItems
    End Function

    ''' <summary>
    ''' AddRange appends in array order, so the first element appears first on the strip or menu.
    ''' </summary>
    Friend Shared Sub AddToolStripItems(ByVal items As Object, ByVal values As ToolStripItem())
        DirectCast(items, ToolStripItemCollection).AddRange(values)
    End Sub

    ''' <summary>
    ''' Pair each call with ResumeControlLayout; layout stays suspended until the matching resume
    ''' runs.
    ''' </summary>
    Friend Shared Sub SuspendControlLayout(ByVal control As Object)
        DirectCast(control, Control).SuspendLayout()
    End Sub

    ''' <summary>
    ''' With performLayout False, pending layout is deferred, so a following PerformControlLayout
    ''' applies it once.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(ByVal control As Object, ByVal performLayout As Boolean)
        DirectCast(control, Control).ResumeLayout(performLayout)
    End Sub

    Friend Shared Sub PerformControlLayout(ByVal control As Object)
        DirectCast(control, Control).PerformLayout()
    End Sub

    ''' <summary>
    ''' Must be balanced by EndInitialization on the same component. The object must implement
    ''' ISupportInitialize.
    ''' </summary>
    Friend Shared Sub BeginComponentInit(ByVal component As Object)
        DirectCast(component, System.ComponentModel.ISupportInitialize).BeginInit()
    End Sub

    Friend Shared Sub EndInitialization(ByVal component As Object)
        DirectCast(component, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' These Control setters accept Object and cast it. Passing a ToolStripItem here fails; the
    ''' ToolStripItem setters further down handle those.
    ''' </summary>
    Friend Shared Sub SetControlLocation(ByVal control As Object, ByVal location As Point)
        DirectCast(control, Control).Location = location
    End Sub

    ''' <summary>
    ''' The name is converted with CStr, so a Nothing name becomes Nothing and the control has no
    ''' name.
    ''' </summary>
    Friend Shared Sub SetControlName(ByVal control As Object, ByVal name As Object)
        DirectCast(control, Control).Name = CStr(name)
    End Sub

    Friend Shared Sub SetControlSize(ByVal control As Object, ByVal size As Size)
        DirectCast(control, Control).Size = size
    End Sub

    ''' <summary>
    ''' TabIndex decides focus order among siblings when Tab is pressed; equal values fall back to
    ''' the order within the parent.
    ''' </summary>
    Friend Shared Sub SetControlTabIndex(ByVal control As Object, ByVal index As Integer)
        DirectCast(control, Control).TabIndex = index
    End Sub

    Friend Shared Sub SetControlText(ByVal control As Object, ByVal text As Object)
        DirectCast(control, Control).Text = CStr(text)
    End Sub

    Friend Shared Sub SetControlVisible(ByVal control As Object, ByVal visible As Boolean)
        DirectCast(control, Control).Visible = visible
    End Sub

    Friend Shared Sub SetControlBackColor(ByVal control As Object, ByVal color As Color)
        DirectCast(control, Control).BackColor = color
    End Sub

    Friend Shared Sub SetControlBackgroundImage(ByVal control As Object, ByVal image As Image)
        DirectCast(control, Control).BackgroundImage = image
    End Sub

    Friend Shared Sub SetControlBackgroundImageLayout(ByVal control As Object, ByVal layout As ImageLayout)
        DirectCast(control, Control).BackgroundImageLayout = layout
    End Sub

    ''' <summary>
    ''' Needs a ScrollableControl such as a Panel or FlowLayoutPanel. A plain Control fails the
    ''' cast.
    ''' </summary>
    Friend Shared Sub SetControlAutoScroll(ByVal control As Object, ByVal autoScroll As Boolean)
        DirectCast(control, ScrollableControl).AutoScroll = autoScroll
    End Sub

    Friend Shared Sub SetControlPadding(ByVal control As Object, ByVal padding As Padding)
        DirectCast(control, Control).Padding = padding
    End Sub

    Friend Shared Sub SetControlCursor(ByVal control As Object, ByVal cursor As Cursor)
        DirectCast(control, Control).Cursor = cursor
    End Sub

    ''' <summary>
    ''' Docking is applied in reverse z-order within the parent, so the order in which docked
    ''' controls are added affects which edge each takes.
    ''' </summary>
    Friend Shared Sub SetDock(ByVal control As Object, ByVal dock As DockStyle)
        DirectCast(control, Control).Dock = dock
    End Sub

    ''' <summary>
    ''' These item setters cast to ToolStripItem, so they cover menu items, buttons, separators and
    ''' status labels alike.
    ''' </summary>
    Friend Shared Sub SetToolStripItemName(ByVal item As Object, ByVal name As Object)
        DirectCast(item, ToolStripItem).Name = CStr(name)
    End Sub

    Friend Shared Sub SetToolStripItemSize(ByVal item As Object, ByVal size As Size)
        DirectCast(item, ToolStripItem).Size = size
    End Sub

    Friend Shared Sub SetToolStripItemText(ByVal item As Object, ByVal text As Object)
        DirectCast(item, ToolStripItem).Text = CStr(text)
    End Sub

    Friend Shared Sub SetToolStripItemVisible(ByVal item As Object, ByVal visible As Boolean)
        DirectCast(item, ToolStripItem).Visible = visible
    End Sub

    Friend Shared Sub SetToolStripItemImage(ByVal item As Object, ByVal image As Image)
        DirectCast(item, ToolStripItem).Image = image
    End Sub

    ''' <summary>
    ''' Pixels of this exact colour in the item's image are drawn transparent.
    ''' </summary>
    Friend Shared Sub SetImageTransparentColor(ByVal item As Object, ByVal color As Color)
        DirectCast(item, ToolStripItem).ImageTransparentColor = color
    End Sub

    ''' <summary>
    ''' Decides where the item's text sits relative to its image, for example ImageAboveText.
    ''' </summary>
    Friend Shared Sub SetTextImageRelation(ByVal item As Object, ByVal relation As TextImageRelation)
        DirectCast(item, ToolStripItem).TextImageRelation = relation
    End Sub

    ''' <summary>
    ''' Only affects a ToolStripStatusLabel; another item type fails the cast.
    ''' </summary>
    Friend Shared Sub SetStatusLabelBorderSides(ByVal label As Object, ByVal sides As ToolStripStatusLabelBorderSides)
        DirectCast(label, ToolStripStatusLabel).BorderSides = sides
    End Sub

    ''' <summary>
    ''' Scaling is computed as the runtime font or DPI divided by these stored dimensions. For
    ''' example, (6, 13) against a measured (7, 13) widens the layout by 7/6.
    ''' </summary>
    Friend Shared Sub SetContainerAutoScaleDimensions(ByVal form As MainForm, ByVal dimensions As SizeF)
        form.AutoScaleDimensions = dimensions
    End Sub

    Friend Shared Sub SetContainerAutoScaleMode(ByVal form As MainForm, ByVal mode As AutoScaleMode)
        form.AutoScaleMode = mode
    End Sub

    ''' <summary>
    ''' ClientSize excludes the border and title bar, so the outer window ends up larger than this
    ''' size.
    ''' </summary>
    Friend Shared Sub SetFormClientSize(ByVal form As MainForm, ByVal size As Size)
        form.ClientSize = size
    End Sub

    Friend Shared Sub SetFormIcon(ByVal form As MainForm, ByVal icon As Icon)
        form.Icon = icon
    End Sub

    ''' <summary>
    ''' With KeyPreview True, the form's key events fire before the focused control's, which lets
    ''' the form catch keys such as a scanner's Enter.
    ''' </summary>
    Friend Shared Sub SetFormKeyPreview(ByVal form As MainForm, ByVal keyPreview As Boolean)
        form.KeyPreview = keyPreview
    End Sub

    ''' <summary>
    ''' Tells the form which MenuStrip handles Alt-key menu activation and MDI menu merging.
    ''' </summary>
    Friend Shared Sub SetFormMainMenuStrip(ByVal form As MainForm, ByVal menuStrip As MenuStrip)
        form.MainMenuStrip = menuStrip
    End Sub

    Friend Shared Sub SetFormMinimumSize(ByVal form As MainForm, ByVal size As Size)
        form.MinimumSize = size
    End Sub

    ''' <summary>
    ''' StartPosition only matters before the form is first shown; setting it afterwards does not
    ''' move the window.
    ''' </summary>
    Friend Shared Sub SetFormStartPosition(ByVal form As MainForm, ByVal position As FormStartPosition)
        form.StartPosition = position
    End Sub

    Friend Shared Sub SetFormText(ByVal form As MainForm, ByVal text As Object)
        form.Text = CStr(text)
    End Sub

    ''' <summary>
    ''' Both arguments are cast, so the band must be a NaviBand and the bar a NaviBar.
    ''' </summary>
    Friend Shared Sub SetNaviBarActiveBand(ByVal bar As Object, ByVal band As Object)
        DirectCast(bar, BS.NavigationBar.NaviBar).ActiveBand = DirectCast(band, BS.NavigationBar.NaviBand)
    End Sub

    Friend Shared Sub SetNaviBarVisibleLargeButtons(ByVal bar As Object, ByVal count As Integer)
        DirectCast(bar, BS.NavigationBar.NaviBar).VisibleLargeButtons = count
    End Sub

    ''' <summary>
    ''' Target is Object and LayoutStyle is called late-bound, so it is resolved at run time. An
    ''' object without a LayoutStyle member raises MissingMemberException there.
    ''' </summary>
    Friend Shared Sub SetNaviLayoutStyle(ByVal target As Object, ByVal style As BS.NavigationBar.NaviLayoutStyle)
        target.LayoutStyle = style
    End Sub

    ''' <summary>
    ''' Returns the band's client panel; controls meant to show inside the band go into this panel's
    ''' Controls.
    ''' </summary>
    Friend Shared Function GetNaviBandClientArea(ByVal band As Object) As Panel
        Return DirectCast(band, BS.NavigationBar.NaviBand).ClientArea
    End Function

    Friend Shared Sub SetNaviBandSmallImage(ByVal band As Object, ByVal image As Image)
        DirectCast(band, BS.NavigationBar.NaviBand).SmallImage = image
    End Sub

    ''' <summary>
    ''' The ImageButton setters forward to differently named methods: Flag to SetHovered, Primary to
    ''' SetDownImage, Secondary to SetHoverImage, Third to SetActiveImage, Fourth to SetBaseImage
    ''' and Fifth to SetPanelImage.
    ''' </summary>
    Friend Shared Sub SetImagePanelFlag(ByVal button As Object, ByVal hovered As Boolean)
        DirectCast(button, Widgets.ImageButton).SetHovered(hovered)
    End Sub

    Friend Shared Sub SetImagePanelPrimaryImage(ByVal button As Object, ByVal image As Image)
        DirectCast(button, Widgets.ImageButton).SetDownImage(image)
    End Sub

    Friend Shared Sub SetImagePanelSecondaryImage(ByVal button As Object, ByVal image As Image)
        DirectCast(button, Widgets.ImageButton).SetHoverImage(image)
    End Sub

    ''' <summary>
    ''' The text is converted with CStr before SetCaption.
    ''' </summary>
    Friend Shared Sub SetImagePanelText(ByVal button As Object, ByVal text As Object)
        DirectCast(button, Widgets.ImageButton).SetCaption(CStr(text))
    End Sub

    Friend Shared Sub SetImagePanelThirdImage(ByVal button As Object, ByVal image As Image)
        DirectCast(button, Widgets.ImageButton).SetActiveImage(image)
    End Sub

    ''' <summary>
    ''' Index in the name forwards to SetRank, and the Color helper below forwards to SetLabelColor.
    ''' </summary>
    Friend Shared Sub SetImagePanelIndex(ByVal button As Object, ByVal rank As Integer)
        DirectCast(button, Widgets.ImageButton).SetRank(rank)
    End Sub

    Friend Shared Sub SetImagePanelColor(ByVal button As Object, ByVal color As Color)
        DirectCast(button, Widgets.ImageButton).SetLabelColor(color)
    End Sub

    Friend Shared Sub SetImagePanelFourthImage(ByVal button As Object, ByVal image As Image)
        DirectCast(button, Widgets.ImageButton).SetBaseImage(image)
    End Sub

    Friend Shared Sub SetImagePanelFifthImage(ByVal button As Object, ByVal image As Image)
        DirectCast(button, Widgets.ImageButton).SetPanelImage(image)
    End Sub

    ''' <summary>
    ''' The BorderPanel helpers act on a ThreeDSplitter: Outer sets OutlineColor, Inner sets
    ''' SeparatorDarkColor and Highlight sets SeparatorLightColor.
    ''' </summary>
    Friend Shared Sub SetBorderPanelOuterColor(ByVal splitter As Object, ByVal color As Color)
        DirectCast(splitter, SplitterControls.ThreeDSplitter).OutlineColor = color
    End Sub

    Friend Shared Sub SetBorderPanelInnerColor(ByVal splitter As Object, ByVal color As Color)
        DirectCast(splitter, SplitterControls.ThreeDSplitter).SeparatorDarkColor = color
    End Sub

    Friend Shared Sub SetBorderPanelHighlightColor(ByVal splitter As Object, ByVal color As Color)
        DirectCast(splitter, SplitterControls.ThreeDSplitter).SeparatorLightColor = color
    End Sub

    ''' <summary>
    ''' Despite the name, the value sets GradientAngle on the splitter.
    ''' </summary>
    Friend Shared Sub SetBorderPanelWidth(ByVal splitter As Object, ByVal angle As Single)
        DirectCast(splitter, SplitterControls.ThreeDSplitter).GradientAngle = angle
    End Sub

    ''' <summary>
    ''' TabStop False keeps Tab-key focus from landing on the splitter.
    ''' </summary>
    Friend Shared Sub SetSplitterTabStop(ByVal splitter As Object, ByVal tabStop As Boolean)
        DirectCast(splitter, Control).TabStop = tabStop
    End Sub

    ''' <summary>
    ''' The Chart helpers act on a BsTabControl: Primary sets PageColor, Secondary SelectedTabColor,
    ''' Tertiary TabColor and Border BorderColor.
    ''' </summary>
    Friend Shared Sub SetChartPrimaryColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).PageColor = color
    End Sub

    Friend Shared Sub SetChartSecondaryColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).SelectedTabColor = color
    End Sub

    Friend Shared Sub SetChartTertiaryColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).TabColor = color
    End Sub

    Friend Shared Sub SetChartBorderColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).BorderColor = color
    End Sub

    Friend Shared Sub SetChartEnableAntialias(ByVal tab As Object, ByVal antialias As Boolean)
        DirectCast(tab, i.BsTabControl).TextAntialias = antialias
    End Sub

    ''' <summary>
    ''' Some tab helpers cast to the standard TabControl and others to BsTabControl, so each needs
    ''' an object that passes its own cast.
    ''' </summary>
    Friend Shared Sub SetTabMultiline(ByVal tab As Object, ByVal multiline As Boolean)
        DirectCast(tab, TabControl).Multiline = multiline
    End Sub

    ''' <summary>
    ''' With ShowToolTips True, a tab shows its page's ToolTipText on hover.
    ''' </summary>
    Friend Shared Sub SetChartEnableTooltip(ByVal tab As Object, ByVal showToolTips As Boolean)
        DirectCast(tab, TabControl).ShowToolTips = showToolTips
    End Sub

    Friend Shared Sub SetTabImageList(ByVal tab As Object, ByVal imageList As ImageList)
        DirectCast(tab, TabControl).ImageList = imageList
    End Sub

    Friend Shared Sub SetChartSmoothingMode(ByVal tab As Object, ByVal mode As System.Drawing.Drawing2D.SmoothingMode)
        DirectCast(tab, i.BsTabControl).SmoothingMode = mode
    End Sub

    ''' <summary>
    ''' Grid sets SelectedTabLightColor, Axis HotTabLightColor, Label TabLightColor and Title
    ''' HotTabColor.
    ''' </summary>
    Friend Shared Sub SetChartGridColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).SelectedTabLightColor = color
    End Sub

    Friend Shared Sub SetChartAxisColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).HotTabLightColor = color
    End Sub

    Friend Shared Sub SetChartLabelColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).TabLightColor = color
    End Sub

    Friend Shared Sub SetChartTitleColor(ByVal tab As Object, ByVal color As Color)
        DirectCast(tab, i.BsTabControl).HotTabColor = color
    End Sub

    ''' <summary>
    ''' HotTrack highlights a tab while the mouse is over it.
    ''' </summary>
    Friend Shared Sub SetTabHotTrack(ByVal tab As Object, ByVal hotTrack As Boolean)
        DirectCast(tab, TabControl).HotTrack = hotTrack
    End Sub

    Friend Shared Sub SetChartBackgroundImage(ByVal tab As Object, ByVal image As Image)
        DirectCast(tab, Control).BackgroundImage = image
    End Sub

    Friend Shared Sub SetTabCloseButtonImage(ByVal tab As Object, ByVal image As Image)
        DirectCast(tab, i.BsTabControl).CloseButtonImage = image
    End Sub

    Friend Shared Sub SetTabContextMenu(ByVal tab As Object, ByVal menu As ContextMenuStrip)
        DirectCast(tab, Control).ContextMenuStrip = menu
    End Sub

    Friend Shared Sub SetTabCloseButtonSize(ByVal tab As Object, ByVal size As Size)
        DirectCast(tab, i.BsTabControl).CloseButtonSize = size
    End Sub

    ''' <summary>
    ''' RightToLeftLayout only takes effect when the control's RightToLeft is Yes.
    ''' </summary>
    Friend Shared Sub SetTabRightToLeftLayout(ByVal tab As Object, ByVal rightToLeftLayout As Boolean)
        DirectCast(tab, TabControl).RightToLeftLayout = rightToLeftLayout
    End Sub

    Friend Shared Sub SetTabShowCloseButton(ByVal tab As Object, ByVal showCloseButton As Boolean)
        DirectCast(tab, i.BsTabControl).ShowCloseButton = showCloseButton
    End Sub

    Friend Shared Sub SetTabHeight(ByVal tab As Object, ByVal height As Integer)
        DirectCast(tab, i.BsTabControl).TabHeight = height
    End Sub

    Friend Shared Sub SetChartMinimumSize(ByVal tab As Object, ByVal size As Size)
        DirectCast(tab, Control).MinimumSize = size
    End Sub

    ''' <summary>
    ''' The three setters from here on pass integers straight to BsTabControl properties:
    ''' BorderWidth, CloseButtonAlpha and CloseButtonOffset.
    ''' </summary>
    Friend Shared Sub SetTabBorderWidth(ByVal tab As Object, ByVal width As Integer)
        DirectCast(tab, i.BsTabControl).BorderWidth = width
    End Sub

    Friend Shared Sub SetTabCloseButtonAlpha(ByVal tab As Object, ByVal alpha As Integer)
        DirectCast(tab, i.BsTabControl).CloseButtonAlpha = alpha
    End Sub

    Friend Shared Sub SetTabCloseButtonOffset(ByVal tab As Object, ByVal offset As Integer)
        DirectCast(tab, i.BsTabControl).CloseButtonOffset = offset
    End Sub

    ''' <summary>
    ''' Only the horizontal padding is replaced, and the current vertical value is kept. For
    ''' example, padding (6, 3) with 10 becomes (10, 3).
    ''' </summary>
    Friend Shared Sub SetChartPadding(ByVal tab As Object, ByVal padding As Integer)
        DirectCast(tab, TabControl).Padding = New Point(padding, DirectCast(tab, TabControl).Padding.Y)
    End Sub

    Friend Shared Sub SetChartSpacing(ByVal tab As Object, ByVal spacing As Integer)
        DirectCast(tab, i.BsTabControl).TabSpacing = spacing
    End Sub

    Friend Shared Sub SetTabAllowDrop(ByVal tab As Object, ByVal allowDrop As Boolean)
        DirectCast(tab, Control).AllowDrop = allowDrop
    End Sub

    ''' <summary>
    ''' Returns the live page collection that HostFormInTab and ActivateHostedTab take as their
    ''' first argument.
    ''' </summary>
    Friend Shared Function GetTabPages(ByVal tab As Object) As TabControl.TabPageCollection
        Return DirectCast(tab, TabControl).TabPages
    End Function

    ''' <summary>
    ''' The pages must be a TabPageCollection and the form a Form, or the casts fail. The returned
    ''' BindingTarget is what ActivateHostedTab expects.
    ''' </summary>
    Friend Shared Function HostFormInTab(ByVal pages As Object, ByVal form As Object) As k.BindingTarget
        Return k.BindingTarget.Host(DirectCast(pages, TabControl.TabPageCollection), DirectCast(form, Form))
    End Function

    Friend Shared Sub ActivateHostedTab(ByVal pages As Object, ByVal page As k.BindingTarget)
        page.Activate(DirectCast(pages, TabControl.TabPageCollection))
    End Sub

    ''' <summary>
    ''' Enabling starts the tick cycle; disabling stops further Tick events.
    ''' </summary>
    Friend Shared Sub SetTimerEnabled(ByVal timer As Object, ByVal enabled As Boolean)
        DirectCast(timer, System.Windows.Forms.Timer).Enabled = enabled
    End Sub

    ''' <summary>
    ''' Interval is in milliseconds and must be at least 1; 0 or less raises
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend Shared Sub SetTimerInterval(ByVal timer As Object, ByVal interval As Integer)
        DirectCast(timer, System.Windows.Forms.Timer).Interval = interval
    End Sub

    ''' <summary>
    ''' Set this before the worker runs; calling ReportProgress while it is False raises
    ''' InvalidOperationException.
    ''' </summary>
    Friend Shared Sub SetWorkerReportsProgress(ByVal worker As Object, ByVal reportsProgress As Boolean)
        DirectCast(worker, System.ComponentModel.BackgroundWorker).WorkerReportsProgress = reportsProgress
    End Sub

    ''' <summary>
    ''' Likewise, CancelAsync raises InvalidOperationException unless this is True.
    ''' </summary>
    Friend Shared Sub SetWorkerSupportsCancellation(ByVal worker As Object, ByVal supportsCancellation As Boolean)
        DirectCast(worker, System.ComponentModel.BackgroundWorker).WorkerSupportsCancellation = supportsCancellation
    End Sub

    Friend Shared Function IsWorkerBusy(ByVal worker As Object) As Boolean
        Return DirectCast(worker, System.ComponentModel.BackgroundWorker).IsBusy
    End Function

    ''' <summary>
    ''' RunWorkerAsync raises InvalidOperationException when the worker is already busy, so check
    ''' IsWorkerBusy first.
    ''' </summary>
    Friend Shared Sub StartWorkerAsync(ByVal worker As Object)
        DirectCast(worker, System.ComponentModel.BackgroundWorker).RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' The baud rate must be positive. Together with data bits, stop bits and parity, it must match
    ''' the device's settings or the bytes read are garbled.
    ''' </summary>
    Friend Shared Sub SetBaudRate(ByVal port As Object, ByVal baudRate As Integer)
        DirectCast(port, System.IO.Ports.SerialPort).BaudRate = baudRate
    End Sub

    ''' <summary>
    ''' PortName cannot be changed while the port is open, so close the port first.
    ''' </summary>
    Friend Shared Sub SetPortName(ByVal port As Object, ByVal name As Object)
        DirectCast(port, System.IO.Ports.SerialPort).PortName = CStr(name)
    End Sub

    ''' <summary>
    ''' Data bits must be from 5 to 8; other values raise ArgumentOutOfRangeException.
    ''' </summary>
    Friend Shared Sub SetDataBits(ByVal port As Object, ByVal dataBits As Integer)
        DirectCast(port, System.IO.Ports.SerialPort).DataBits = dataBits
    End Sub

    ''' <summary>
    ''' StopBits.None is refused with ArgumentOutOfRangeException.
    ''' </summary>
    Friend Shared Sub SetStopBits(ByVal port As Object, ByVal stopBits As System.IO.Ports.StopBits)
        DirectCast(port, System.IO.Ports.SerialPort).StopBits = stopBits
    End Sub

    Friend Shared Sub SetParity(ByVal port As Object, ByVal parity As System.IO.Ports.Parity)
        DirectCast(port, System.IO.Ports.SerialPort).Parity = parity
    End Sub

    ''' <summary>
    ''' Open fails with UnauthorizedAccessException when another process holds the port, and with
    ''' IOException for a port that is missing or misconfigured.
    ''' </summary>
    Friend Shared Sub OpenSerialPort(ByVal port As Object)
        DirectCast(port, System.IO.Ports.SerialPort).Open()
    End Sub

    Friend Shared Sub ClosePort(ByVal port As Object)
        DirectCast(port, System.IO.Ports.SerialPort).Close()
    End Sub

    ''' <summary>
    ''' Drops bytes already received but not yet read. The port must be open or
    ''' InvalidOperationException is raised.
    ''' </summary>
    Friend Shared Sub DiscardInputBuffer(ByVal port As Object)
        DirectCast(port, System.IO.Ports.SerialPort).DiscardInBuffer()
    End Sub

    Friend Shared Function GetBytesToRead(ByVal port As Object) As Integer
        Return DirectCast(port, System.IO.Ports.SerialPort).BytesToRead
    End Function

    ''' <summary>
    ''' ReadExisting returns only what has arrived so far, decoded with the port's Encoding. One
    ''' call can hold part of a message or several messages.
    ''' </summary>
    Friend Shared Function ReadAvailable(ByVal port As Object) As String
        Return DirectCast(port, System.IO.Ports.SerialPort).ReadExisting()
    End Function

    ''' <summary>
    ''' Invoke runs the delegate on the thread that owns the control's handle and blocks until it
    ''' finishes. No arguments are passed, so the delegate must take none, and the handle must
    ''' already exist.
    ''' </summary>
    Friend Shared Sub InvokeOnControl(ByVal control As Object, ByVal method As [Delegate])
        DirectCast(control, Control).Invoke(method)
    End Sub

    ''' <summary>
    ''' Calls only RefreshAllCounts on the form, nothing else.
    ''' </summary>
    Friend Shared Sub ApplyMenuPermissions(ByVal form As MainForm)
        form.RefreshAllCounts()
    End Sub

    ''' <summary>
    ''' Calls the form's ReadSettings.
    ''' </summary>
    Friend Shared Sub LoadPortSettings(ByVal form As MainForm)
        form.ReadSettings()
    End Sub

    ''' <summary>
    ''' Calls the form's ApplyPortSettings.
    ''' </summary>
    Friend Shared Sub ApplySerialPortSettings(ByVal form As MainForm)
        form.ApplyPortSettings()
    End Sub

    ''' <summary>
    ''' Calls CloseScale; ReopenScalePort below calls StartListening.
    ''' </summary>
    Friend Shared Sub CloseScalePort(ByVal form As MainForm)
        form.CloseScale()
    End Sub

    Friend Shared Sub ReopenScalePort(ByVal form As MainForm)
        form.StartListening()
    End Sub

    ''' <summary>
    ''' Converts the text with CStr and returns the form's ExtractValue result.
    ''' </summary>
    Friend Shared Function ForwardToFormMethod(ByVal form As MainForm, ByVal text As Object) As String
        Return form.ExtractValue(CStr(text))
    End Function

    ''' <summary>
    ''' Shows the form modally and discards the DialogResult.
    ''' </summary>
    Friend Shared Sub ShowFormDialog(ByVal form As Object)
        DirectCast(form, Form).ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows a modal message box with no caption and only an OK button.
    ''' </summary>
    Friend Shared Sub ShowMessage(ByVal text As Object)
        MessageBox.Show(CStr(text))
    End Sub

    Friend Shared Sub ExitApplication()
        ' Not Application.Exit: under Mono it raises FormClosing again on the closing window, which calls this again without end.
        Application.ExitThread()
    End Sub

    ''' <summary>
    ''' Blocks the calling thread. On the UI thread, the window stops repainting and responding for
    ''' that time.
    ''' </summary>
    Friend Shared Sub SleepThread(ByVal milliseconds As Integer)
        System.Threading.Thread.Sleep(milliseconds)
    End Sub

    ''' <summary>
    ''' The folder of the running executable, with no trailing separator.
    ''' </summary>
    Friend Shared Function GetStartupPath() As Object
        Return Application.StartupPath
    End Function

    Friend Shared Function GetExceptionMessage(ByVal ex As Object) As Object
        Return DirectCast(ex, Exception).Message
    End Function

    ''' <summary>
    ''' String.Concat treats Nothing as empty, so ("ab", Nothing) gives "ab".
    ''' </summary>
    Friend Shared Function ConcatStrings(ByVal first As Object, ByVal second As Object) As Object
        Return String.Concat(CStr(first), CStr(second))
    End Function

    ''' <summary>
    ''' The argument must really be a String array. An Object array holding strings fails the
    ''' DirectCast.
    ''' </summary>
    Friend Shared Function ConcatStringArray(ByVal parts As Object) As Object
        Return String.Concat(DirectCast(parts, String()))
    End Function

    ''' <summary>
    ''' Returns -1, 0 or 1. With textCompare True, case is ignored, so "abc" against "ABC" gives 0.
    ''' </summary>
    Friend Shared Function CompareStrings(ByVal first As Object, ByVal second As Object, ByVal textCompare As Boolean) As Integer
        Return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(CStr(first), CStr(second), textCompare)
    End Function

    ''' <summary>
    ''' InStr is 1-based and returns 0 when the value is absent, so "a,b" searched for "," gives 2.
    ''' </summary>
    Friend Shared Function FindIndex(ByVal text As Object, ByVal value As Object, ByVal compare As CompareMethod) As Integer
        Return InStr(CStr(text), CStr(value), compare)
    End Function

    ''' <summary>
    ''' Len of Nothing is 0, so a Nothing text gives 0 rather than an error.
    ''' </summary>
    Friend Shared Function GetLength(ByVal text As Object) As Integer
        Return Len(CStr(text))
    End Function

    Friend Shared Function ReverseString(ByVal text As Object) As Object
        Return StrReverse(CStr(text))
    End Function

    ''' <summary>
    ''' Adjacent separators produce empty entries, so "a,,b" split on a comma gives "a", "" and "b".
    ''' </summary>
    Friend Shared Function SplitString(ByVal text As Object, ByVal separators As Char()) As Object
        Return CStr(text).Split(separators)
    End Function

    ''' <summary>
    ''' CStr formats numbers and dates with the current culture.
    ''' </summary>
    Friend Shared Function ToStringValue(ByVal value As Object) As Object
        Return CStr(value)
    End Function

    ''' <summary>
    ''' CDbl parses with the current culture's decimal separator; Nothing gives 0, and a non-numeric
    ''' string raises InvalidCastException.
    ''' </summary>
    Friend Shared Function ParseDouble(ByVal value As Object) As Double
        Return CDbl(value)
    End Function

    ''' <summary>
    ''' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. Values beyond Integer's range
    ''' raise OverflowException.
    ''' </summary>
    Friend Shared Function ParseInt(ByVal value As Object) As Integer
        Return CInt(value)
    End Function

    ''' <summary>
    ''' Math.Round also rounds halves to even, so 2.5 gives 2.0, and the result stays a Double.
    ''' </summary>
    Friend Shared Function RoundValue(ByVal value As Object) As Double
        Return Math.Round(CDbl(value))
    End Function

    ''' <summary>
    ''' The command's connection must be open. MySqlConnection allows one open reader at a time, so
    ''' close each reader with CloseMySqlReader before running another command on it.
    ''' </summary>
    Friend Shared Function ExecuteMySqlReader(ByVal command As Object) As Object
        Return DirectCast(command, MySql.Data.MySqlClient.MySqlCommand).ExecuteReader()
    End Function

    ''' <summary>
    ''' Advances to the next row and returns False once the rows are exhausted; call it before
    ''' reading the first row.
    ''' </summary>
    Friend Shared Function ReadMySqlRow(ByVal reader As Object) As Boolean
        Return DirectCast(reader, MySql.Data.MySqlClient.MySqlDataReader).Read()
    End Function

    ''' <summary>
    ''' The index is the zero-based column position in the select list.
    ''' </summary>
    Friend Shared Function GetMySqlDateTime(ByVal reader As Object, ByVal index As Integer) As DateTime
        Return DirectCast(reader, MySql.Data.MySqlClient.MySqlDataReader).GetDateTime(index)
    End Function

    Friend Shared Sub CloseMySqlReader(ByVal reader As Object)
        DirectCast(reader, MySql.Data.MySqlClient.MySqlDataReader).Close()
    End Sub

    ''' <summary>
    ''' Passes the four arguments through to IniFile.fcq unchanged and returns its result.
    ''' </summary>
    Friend Shared Function ForwardToHostHelper(ByVal path As Object, ByVal section As Object, ByVal key As Object, ByVal defaultValue As Object) As Object
        Return App.Ini.IniFile.fcq(path, section, key, defaultValue)
    End Function

    ''' <summary>
    ''' The link must be a MySqlDatabase and the settings a Config.ResourceLoader, or the casts
    ''' fail.
    ''' </summary>
    Friend Shared Sub ApplyLinkSettings(ByVal link As Object, ByVal settings As Object)
        DirectCast(link, App.Data.MySql.MySqlDatabase).ApplySettings(DirectCast(settings, Config.ResourceLoader))
    End Sub

    ''' <summary>
    ''' Returns TryOpen's result.
    ''' </summary>
    Friend Shared Function TryOpenConnector(ByVal connection As Object) As Boolean
        Return DirectCast(connection, App.Sales.Connections.DatabaseConnector).TryOpen()
    End Function

    Friend Shared Function ConnectionOf(ByVal connection As Object) As Object
        Return DirectCast(connection, App.Sales.Connections.DatabaseConnector).GetMySqlConnection()
    End Function

    ''' <summary>
    ''' Forwards to StaffDataAccess.UpdateWithTimestamp with the arguments unchanged.
    ''' </summary>
    Friend Shared Sub UpdateStaffTimestamp(ByVal employeeNumber As Object, ByVal time As DateTime, ByVal connection As Object)
        StaffManagement.StaffDataAccess.UpdateWithTimestamp(employeeNumber, time, connection)
    End Sub

    Friend Shared Function LoadStaffAccount(ByVal employeeNumber As Object, ByVal connection As Object) As Object
        Return StaffManagement.StaffDataAccess.LoadStaffRecord(employeeNumber, connection)
    End Function

    ''' <summary>
    ''' Splits the permissions on commas and looks for an exact, case-sensitive match; managerName
    ''' is not read. "A,B" with code "B" gives True, but "A, B" gives False because that entry is "
    ''' B". The permissions must not be Nothing, since Split is called on the converted string.
    ''' </summary>
    Friend Shared Function MatchValues(ByVal code As Object, ByVal permissions As Object, ByVal managerName As Object) As Boolean
        Return Array.IndexOf(CStr(permissions).Split(","c), CStr(code)) >= 0
    End Function

    ''' <summary>
    ''' This getter and the five below each return one property of StoreManagement.UserAccount; any
    ''' other type fails the cast.
    ''' </summary>
    Friend Shared Function GetEmployeeNumber(ByVal account As Object) As Object
        Return DirectCast(account, StoreManagement.UserAccount).GongHao
    End Function

    Friend Shared Function GetEmployeeName(ByVal account As Object) As Object
        Return DirectCast(account, StoreManagement.UserAccount).XingMing
    End Function

    ''' <summary>
    ''' Returns WangDianDaiMa, the same property name the form's CommitEntry code reads through
    ''' GetWangDianDaiMaOfEc.
    ''' </summary>
    Friend Shared Function GetStoreCode(ByVal account As Object) As Object
        Return DirectCast(account, StoreManagement.UserAccount).WangDianDaiMa
    End Function

    Friend Shared Function GetPermissionLevel(ByVal account As Object) As Object
        Return DirectCast(account, StoreManagement.UserAccount).QuanXian
    End Function

    Friend Shared Function GetManagerName(ByVal account As Object) As Object
        Return DirectCast(account, StoreManagement.UserAccount).GuanLiYuan
    End Function

    Friend Shared Function GetTerminalId(ByVal account As Object) As Object
        Return DirectCast(account, StoreManagement.UserAccount).DianNaoDuanID
    End Function

End Class
End Namespace
