' Routes the main window's image buttons, toolbar buttons and menu items to child forms. Most
' handlers open their form lazily: the first click builds it, hosts it in a tab through
' HostFormInTab, and keeps the returned binding plus a flag, so later clicks pass that binding to
' ActivateHostedTab instead of building again. Each lazy handler owns one flag, form and binding
' trio, except that two handlers share the sync form's trio. Two toolbar buttons first gate on
' MatchValues and show a notice when it fails. The sales entry and about items build a fresh form
' on every click.
Namespace App.Courier
Partial Friend Class MainForm
    Inherits Form

    ''' <summary>
    ''' The tab pages are looked up through GetTabControl(Me) on every call rather than cached, so
    ''' both branches use whatever tab control exists at click time.
    ''' </summary>
    Private Sub HandleFirstStep(sender As Object, e As EventArgs) Handles _imageButton2.Activated
        If Not FirstDone Then
            FirstService = New App.ConfigForm
            FirstServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), FirstService)
            ' The flag is set only after HostFormInTab returns. If that call throws, the flag
            ' stays False and the next click builds a fresh form.
            FirstDone = True
        Else
            ' The stored binding must be the value HostFormInTab returned. CType raises
            ' InvalidCastException if it is not a k.BindingTarget.
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(FirstServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' Same create-once pattern as HandleFirstStep; the Second flag, form and binding are read and
    ''' written by this handler alone.
    ''' </summary>
    Private Sub HandleSecondStep(sender As Object, e As EventArgs) Handles _imageButton3.Activated
        If Not SecondDone Then
            SecondService = New Delivery.Forms.DeliveryReceiptForm
            SecondServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SecondService)
            SecondDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SecondServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' ChartBound, ChartSource and ChartBinding are this handler's flag, form and binding; only the
    ''' names differ from the other handlers.
    ''' </summary>
    Private Sub HandleThirdStep(sender As Object, e As EventArgs) Handles _imageButton4.Activated
        If Not ChartBound Then
            ChartSource = New App.Designer.MainForm
            ChartBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), ChartSource)
            ChartBound = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(ChartBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' There is no flag and no stored reference here, so each click constructs a new SalesForm and
    ''' nothing from an earlier window carries over.
    ''' </summary>
    Private Sub HandleFourthStep(sender As Object, e As EventArgs) Handles _collectOnDeliveryEntryMenuItem.Click
        Dim form As New SalesEntry.SalesForm
        ShowFormDialog(form)
    End Sub

    ''' <summary>
    ''' The Fourth fields belong to this handler, not to HandleFourthStep. From here on, handler
    ''' ordinals and field ordinals no longer line up, so match handlers to state by field name when
    ''' editing.
    ''' </summary>
    Private Sub HandleFifthStep(sender As Object, e As EventArgs) Handles _collectOnDeliveryHandoverMenuItem.Click
        If Not FourthDone Then
            FourthService = New App.Submission.OrderSubmissionForm
            FourthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), FourthService)
            FourthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(FourthServiceBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub HandleSixthStep(sender As Object, e As EventArgs) Handles _collectOnDeliveryQueryMenuItem.Click
        If Not FifthDone Then
            FifthService = New App.Orders.OrderForm
            FifthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), FifthService)
            FifthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(FifthServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' Like the sales entry item, the welcome dialog is rebuilt on every click and keeps no tab or
    ''' flag.
    ''' </summary>
    Private Sub HandleSeventhStep(sender As Object, e As EventArgs) Handles _aboutMenuItem.Click
        Dim dialog As New WelcomeDialogs.WelcomeDialog
        ShowFormDialog(dialog)
    End Sub

    ''' <summary>
    ''' The permission check runs on every click, before the flag is consulted, so a change in the
    ''' stored options between clicks can refuse even the reactivation of a sync tab that is already
    ''' open.
    ''' </summary>
    Private Sub HandleEighthStep(sender As Object, e As EventArgs) Handles _toolStripButton1.Click
        ' MatchValues gets a resource string followed by the permission level and the manager name
        ' read from AppStorage.LocalStorage.Options; only a True result lets the click reach the
        ' sync form.
        Dim allowed As Boolean = MatchValues(Resources2.ResourceStrings.zuo(3210), GetPermissionLevel(AppStorage.LocalStorage.Options), GetManagerName(AppStorage.LocalStorage.Options))
        If allowed Then
            If Not SixthDone Then
                SixthService = New SocketSync.SyncForm
                SixthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SixthService)
                SixthDone = True
            Else
                ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SixthServiceBinding, k.BindingTarget))
            End If
        Else
            ' A refused click builds a new notice from two resource strings and leaves every flag
            ' untouched, so a later allowed click still creates or reactivates the tab normally.
            Dim notice As New App.Dialogs.DraggableForm(Resources2.ResourceStrings.zuo(3750), Resources2.ResourceStrings.zuo(3560))
            ShowFormDialog(notice)
        End If
    End Sub

    ''' <summary>
    ''' Shares SixthDone, SixthService and SixthServiceBinding with HandleEighthStep, so whichever
    ''' of the two runs first creates the single sync tab and the other only reactivates it. This
    ''' path makes no MatchValues call.
    ''' </summary>
    Private Sub HandleNinthStep(sender As Object, e As EventArgs) Handles _innerTerminalMenuItem.Click
        If Not SixthDone Then
            SixthService = New SocketSync.SyncForm
            SixthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SixthService)
            SixthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SixthServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' Same gate and refusal notice as HandleEighthStep, but MatchValues gets a different resource
    ''' string as its first argument.
    ''' </summary>
    Private Sub HandleTenthStep(sender As Object, e As EventArgs) Handles _toolStripButton2.Click
        Dim allowed As Boolean = MatchValues(Resources2.ResourceStrings.zuo(3764), GetPermissionLevel(AppStorage.LocalStorage.Options), GetManagerName(AppStorage.LocalStorage.Options))
        If allowed Then
            If Not SeventhDone Then
                ' The Global prefix makes the name resolve from the root namespace, so Dialogs2
                ' cannot bind to a same-named namespace nested under App.
                SeventhService = New Global.Dialogs2.DataListDialog
                SeventhServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SeventhService)
                SeventhDone = True
            Else
                ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SeventhServiceBinding, k.BindingTarget))
            End If
        Else
            Dim notice As New App.Dialogs.DraggableForm(Resources2.ResourceStrings.zuo(3750), Resources2.ResourceStrings.zuo(3560))
            ShowFormDialog(notice)
        End If
    End Sub

    Private Sub HandleEleventhStep(sender As Object, e As EventArgs) Handles _getOffRecordMenuItem.Click
        If Not EighthDone Then
            EighthService = New OrderRecords.OrderRecordForm
            EighthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), EighthService)
            EighthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(EighthServiceBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub HandleTwelfthStep(sender As Object, e As EventArgs) Handles _deliveryRecordMenuItem.Click
        If Not NinthDone Then
            NinthService = New OrderManagement.OrderListForm
            NinthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), NinthService)
            NinthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(NinthServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' Slot15Flag is the done flag, Slot15Value the hosted form, and Slot15Extra the binding later
    ''' cast for ActivateHostedTab.
    ''' </summary>
    Private Sub HandleThirteenthStep(sender As Object, e As EventArgs) Handles _signingRecordMenuItem.Click
        If Not Slot15Flag Then
            Slot15Value = New OrderManagement2.OrderListForm
            Slot15Extra = HostFormInTab(GetTabPages(GetTabControl(Me)), Slot15Value)
            Slot15Flag = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(Slot15Extra, k.BindingTarget))
        End If
    End Sub

    Private Sub HandleFourteenthStep(sender As Object, e As EventArgs) Handles _unsignedRecordMenuItem.Click
        If Not EleventhDone Then
            EleventhService = New OrderQuery.OrderListForm
            EleventhServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), EleventhService)
            EleventhDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(EleventhServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' The Slot17 trio follows the same flag, form and binding roles as the Slot15 fields.
    ''' </summary>
    Private Sub HandleFifteenthStep(sender As Object, e As EventArgs) Handles _pickupRecordMenuItem.Click
        If Not Slot17Flag Then
            Slot17Value = New Database.RecordForm
            Slot17Extra = HostFormInTab(GetTabPages(GetTabControl(Me)), Slot17Value)
            Slot17Flag = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(Slot17Extra, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' The Slot18 trio follows the same flag, form and binding roles as the Slot15 fields.
    ''' </summary>
    Private Sub HandleSixteenthStep(sender As Object, e As EventArgs) Handles _getOffStatisticsMenuItem.Click
        If Not Slot18Flag Then
            Slot18Value = New WaybillQuery.WaybillForm
            Slot18Extra = HostFormInTab(GetTabPages(GetTabControl(Me)), Slot18Value)
            Slot18Flag = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(Slot18Extra, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' Fourteenth fields, like the other ordinal-named ones, are private to this handler.
    ''' </summary>
    Private Sub HandleSeventeenthStep(sender As Object, e As EventArgs) Handles _deliveryStatisticsMenuItem.Click
        If Not FourteenthDone Then
            FourteenthService = New OrderTracking.OrderQueryForm
            FourteenthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), FourteenthService)
            FourteenthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(FourteenthServiceBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub HandleEighteenthStep(sender As Object, e As EventArgs) Handles _signingStatisticsMenuItem.Click
        If Not FifteenthDone Then
            FifteenthService = New ParcelRecords.RecordForm
            FifteenthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), FifteenthService)
            FifteenthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(FifteenthServiceBinding, k.BindingTarget))
        End If
    End Sub

    Private Sub HandleNineteenthStep(sender As Object, e As EventArgs) Handles _pickupStatisticsMenuItem.Click
        If Not SixteenthDone Then
            SixteenthService = New WaybillTracking.WaybillQueryForm
            SixteenthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SixteenthService)
            SixteenthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SixteenthServiceBinding, k.BindingTarget))
        End If
    End Sub

    ''' <summary>
    ''' The Global prefix keeps Reports from resolving to a Reports namespace under App, as with
    ''' Dialogs2 above.
    ''' </summary>
    Private Sub HandleTwentiethStep(sender As Object, e As EventArgs) Handles _unsignedStatisticsMenuItem.Click
        If Not SeventeenthDone Then
            SeventeenthService = New Global.Reports.ReportForm
            SeventeenthServiceBinding = HostFormInTab(GetTabPages(GetTabControl(Me)), SeventeenthService)
            SeventeenthDone = True
        Else
            ActivateHostedTab(GetTabPages(GetTabControl(Me)), CType(SeventeenthServiceBinding, k.BindingTarget))
        End If
    End Sub
End Class
End Namespace
