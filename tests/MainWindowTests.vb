''' <summary>
''' Builds the program's main window and its tab control, and checks that a form opened from a menu
''' lands in a tab that is reused while it is open and created anew once it closes. The first test
''' creates the main form from its type name and counts its menu items and tile buttons. The second
''' calls BindingTarget.Host directly against a bare tab control. The third walks every tool strip
''' down to its leaf items and clicks each one. It tells tabs from dialogs by the tab count and by a
''' timer that records and closes any modal form. That test needs the text table and the
''' LocalStorage settings in place before it takes the shared main window from AppContext, and it
''' disposes that window at the end.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowLaysOutItsControlsAndSelectsAnOpenTabAgain()
        ' Looks up the main form by name in the assembly that defines BsTabControl. Passing True
        ' makes a missing type throw instead of returning Nothing.
        Dim mainType As Type = GetType(i.BsTabControl).Assembly.GetType("App.Courier.MainForm", True)
        Using form As Form = DirectCast(Activator.CreateInstance(mainType), Form)
            ' Single fails unless exactly one control of each kind exists.
            Dim menu As MenuStrip = form.Controls.OfType(Of MenuStrip)().Single()
            Dim bar As BS.NavigationBar.NaviBar = form.Controls.OfType(Of BS.NavigationBar.NaviBar)().Single()
            Dim tabs As i.BsTabControl = form.Controls.OfType(Of i.BsTabControl)().Single()
            Assert.Equal(7, menu.Items.Count)
            Assert.Equal(4, bar.ActiveBand.ClientArea.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of Widgets.ImageButton)().Count())

            Dim scanItem As ToolStripItem = DirectCast(menu.Items(1), ToolStripMenuItem).DropDownItems(0)
            ' The first item of the second top-level menu. Clicking it twice must open one tab and
            ' then select that same page again.
            scanItem.PerformClick()
            Dim page As TabPage = tabs.SelectedTab
            scanItem.PerformClick()
            Assert.Equal(1, tabs.TabCount)
            Assert.Same(page, tabs.SelectedTab)
        End Using
    End Sub

    <Fact>
    Public Sub TabControlSelectsAnOpenFormAgainAndHostsItAnewAfterItsTabCloses()
        Using host As New Form()
            Dim tabs As New i.BsTabControl() With {.Dock = DockStyle.Fill}
            host.Controls.Add(tabs)
            host.Show()
            Dim first As New Form()
            Dim page As k.BindingTarget = k.BindingTarget.Host(tabs.TabPages, first)
            k.BindingTarget.Host(tabs.TabPages, New Form())
            ' Hosting a form that already has a page returns that page and selects it, so two
            ' forms give two tabs, not three.
            Assert.Same(page, k.BindingTarget.Host(tabs.TabPages, first))
            Assert.Equal(2, tabs.TabCount)
            Assert.Same(page, tabs.SelectedTab)

            tabs.CloseTab(tabs.TabPages.IndexOf(page))
            ' Closing the tab disposes the hosted form. A form hosted afterwards gets a new page,
            ' which is selected.
            Assert.True(first.IsDisposed)
            Assert.Equal(1, tabs.TabCount)
            Dim reopened As k.BindingTarget = k.BindingTarget.Host(tabs.TabPages, New Form())
            Assert.Equal(2, tabs.TabCount)
            Assert.Same(reopened, tabs.SelectedTab)
        End Using
    End Sub
    ' Every menu item, tool button and tile opens its form: a tab (a second click selects it again,
    ' and once its tab closes the next click opens it anew) or a dialog (closed here by a timer).
    <Fact>
    Public Sub EveryMenuItemOpensItsFormAndAClosedTabOpensAgain()
        ' The query tabs' table: the forms name their date pickers' properties by id.
        Dim table As Dictionary(Of Integer, String) = QueryTabsTests.Texts()
        table(3210) = "p1"
        table(3764) = "p2"
        UseTable(table)
        AppStorage.LocalStorage.DefaultSetting = "0"
        AppStorage.LocalStorage.Options = New StoreManagement.UserAccount With {.QuanXian = "p1,p2"}
        Dim main As Form = d.AppContext.Current.BSForm
        Dim tabs As i.BsTabControl = main.Controls.OfType(Of i.BsTabControl)().Single()
        Dim dialogs As New List(Of String)
        ' A modal dialog holds PerformClick inside the dialog's own message loop. This timer ticks
        ' in that loop, records the dialog's type and closes it, so the click returns.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                        dialogs.Add(f.GetType().FullName)
                                        f.Close()
                                    Next
                                End Sub
        closer.Start()
        main.Show()
        Application.DoEvents()
        Dim clickables As New List(Of ToolStripItem)
        ' Recurses into drop-downs and collects only items without one.
        Dim walk As Action(Of ToolStripItemCollection) = Sub(items)
                                                              For Each item As ToolStripItem In items
                                                                  Dim menu As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
                                                                  If menu IsNot Nothing AndAlso menu.DropDownItems.Count > 0 Then walk(menu.DropDownItems) Else clickables.Add(item)
                                                              Next
                                                          End Sub
        ' MenuStrip and StatusStrip derive from ToolStrip, so the menus and status bars are walked
        ' too.
        For Each strip As ToolStrip In main.Controls.OfType(Of ToolStrip)()
            walk(strip.Items)
        Next
        Dim tabForms As New HashSet(Of String)
        For Each item As ToolStripItem In clickables.Where(Function(x) Not TypeOf x Is ToolStripSeparator AndAlso Not TypeOf x Is ToolStripStatusLabel)
            ' Made visible so that items the window hides are clicked as well.
            item.Visible = True
            Dim before As Integer = tabs.TabCount, shown As Integer = dialogs.Count
            item.PerformClick()
            Application.DoEvents()
            ' A new tab means a tab form. A second click must reselect it, and once its tab
            ' closes, a third click must open exactly one tab again.
            If tabs.TabCount = before + 1 Then
                Dim page As TabPage = tabs.SelectedTab
                tabForms.Add(page.Controls(0).GetType().FullName)
                item.PerformClick()
                Assert.Same(page, tabs.SelectedTab)
                tabs.CloseTab(tabs.TabPages.IndexOf(page))
                Application.DoEvents()
                item.PerformClick()
                Assert.Equal(before + 1, tabs.TabCount)
            ElseIf dialogs.Count = shown Then
                ' A second item for a form already open (tool button and menu) selects its tab.
                Assert.Contains(tabs.SelectedTab.Controls(0).GetType().FullName, tabForms)
            End If
        Next
        closer.Dispose()
        Assert.Equal(21, tabForms.Count)
        ' xUnit's Subset takes the superset first, so each of these seven types must be among the
        ' dialogs the timer closed.
        Assert.Subset(New HashSet(Of String)(dialogs), New HashSet(Of String) From {"Dialogs3.ConfigurationForm", "SerialTerminal.TerminalForm", "App.Dispatch.MainForm",
            "ShopManagement.ShopInfoForm", "RegionLookup.RegionLookupForm", "SalesEntry.SalesForm", "WelcomeDialogs.WelcomeDialog"})
        main.Dispose()
    End Sub
End Class
