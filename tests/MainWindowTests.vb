Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowLaysOutItsControlsAndSelectsAnOpenTabAgain()
        Dim mainType As Type = GetType(i.BsTabControl).Assembly.GetType("App.Courier.MainForm", True)
        Using form As Form = DirectCast(Activator.CreateInstance(mainType), Form)
            Dim menu As MenuStrip = form.Controls.OfType(Of MenuStrip)().Single()
            Dim bar As BS.NavigationBar.NaviBar = form.Controls.OfType(Of BS.NavigationBar.NaviBar)().Single()
            Dim tabs As i.BsTabControl = form.Controls.OfType(Of i.BsTabControl)().Single()
            Assert.Equal(7, menu.Items.Count)
            Assert.Equal(4, bar.ActiveBand.ClientArea.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of Widgets.ImageButton)().Count())

            Dim scanItem As ToolStripItem = DirectCast(menu.Items(1), ToolStripMenuItem).DropDownItems(0)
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
            Assert.Same(page, k.BindingTarget.Host(tabs.TabPages, first))
            Assert.Equal(2, tabs.TabCount)
            Assert.Same(page, tabs.SelectedTab)

            tabs.CloseTab(tabs.TabPages.IndexOf(page))
            Assert.True(first.IsDisposed)
            Assert.Equal(1, tabs.TabCount)
            Dim reopened As k.BindingTarget = k.BindingTarget.Host(tabs.TabPages, New Form())
            Assert.Equal(2, tabs.TabCount)
            Assert.Same(reopened, tabs.SelectedTab)
        End Using
    End Sub
End Class
