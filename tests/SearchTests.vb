Imports System.Net
Imports System.Reflection
Imports MySql.Data.MySqlClient

' Search and print: the waybill search tab (Dialogs2.DataListDialog) against MariaDB (apptest) and
' the local web server of App.Hosting.LocalBrowser, fetched over loopback (Mono's WebBrowser has no
' engine to show the page). Every text the program reads by id comes from the test's own table.
Public Class SearchTests
    ''' <summary>
    ''' The same key goes into the text table and is used below to encrypt the connection settings,
    ''' so both use one value.
    ''' </summary>
    Private Const Key As String = "search-key"

    ''' <summary>
    ''' Returns a new dictionary on each call, so UseSearchTable can add its cipher texts without
    ''' changing the table another test builds.
    ''' </summary>
    Private Shared Function Texts() As Dictionary(Of Integer, String)
        Return New Dictionary(Of Integer, String) From {
            {24456, "http://127.0.0.1:"}, {24494, "/"}, {24624, "X-Test"}, {24654, "1"}, {24674, "text/html"},
            {24716, " missing"}, {24740, "missing"}, {25034, ".css"}, {25046, "text/css"}, {25376, "application/octet-stream"},
            {36346, "<tr>"}, {36384, "</tr>"}, {36358, "<td>"}, {36370, "</td>"}, {36658, "<td>none</td>"}, {36682, "<td></td>"},
            {40386, "PROBLEM"}, {30592, Key}, {9302, ","}, {9308, "select "}, {51244, " from search_scans where DanHao='"}, {7008, "'"}, {7014, "t"}}
    End Function

    ' The dialog's connection settings (ids 30172...) hold cipher text made with the program's cipher.
    Private Shared Sub UseSearchTable()
        Dim entries As Dictionary(Of Integer, String) = Texts()
        ' The table is loaded before any Encrypt call and loaded again once the cipher texts are
        ' added, so Encrypt runs with the test's table already in place.
        TestStrings.UseTable(entries)
        Dim plain() As String = {"127.0.0.1", "3306", "apptest", "apptest", "apptest"}
        Dim ids() As Integer = {30172, 30626, 30758, 30890, 31054}
        For i As Integer = 0 To 4
            ' Each of the five plain values (the host, port, database, user and password also used
            ' in the connection string below) is encrypted with Key and stored under its id.
            entries(ids(i)) = AppStorage.LocalStorage.Encrypt(plain(i), Key)
        Next
        TestStrings.UseTable(entries)
        ' The columns are every name of PrimaryTexts but the first, with CaoZuoRiQi typed datetime
        ' and the rest varchar(40); names {X, DanHao, CaoZuoRiQi} would give "DanHao
        ' varchar(40),CaoZuoRiQi datetime".
        Dim columns As String = String.Join(",", Logistics.ParcelScanRecord.PrimaryTexts.Skip(1).Select(Function(c) c & If(c = "CaoZuoRiQi", " datetime", " varchar(40)")))
        Using conn As New MySqlConnection("server=127.0.0.1;port=3306;database=apptest;uid=apptest;pwd=apptest")
            conn.Open()
            ' The table is dropped and rebuilt, so every run starts from the same three rows: a
            ' SCAN and a PROBLEM for A100 and one SCAN for B200. The insert names its columns, so
            ' each of them must be among PrimaryTexts.
            For Each sql As String In {"drop table if exists search_scans", "create table search_scans (" & columns & ")",
                    "insert into search_scans (DanHao,CaoZuoRiQi,CaoZuoLeiXing,ZhongLiang,QianShouRen,ShangYiWangDianMingCheng,CaoZuoWangDianMingCheng,YeWuYuanXingMing,CaoZuoYuanXingMing,WenTiMiaoShu) values " &
                    "('A100','2024-05-06 10:00:00','SCAN','1.5','S1','P1','O1','Y1','C1',''),('A100','2024-05-07 09:00:00','PROBLEM','1.5','','P1','O2','Y1','C2','broken'),('B200','2024-05-08 08:00:00','SCAN','2','S2','P2','O3','Y2','C3','')"}
                Using command As New MySqlCommand(sql, conn)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ' Types a number into the search box and presses Enter, as the user does; waits for the page.
    Private Shared Sub Search(ByVal dialog As Dialogs2.DataListDialog, ByVal number As String)
        dialog.BsInquireText1.SetInputText(number)
        ' OnKeyPress is protected on Control, so reflection raises KeyPress with character 13 on
        ' the inner text box, the path a key typed by the user takes.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.BsInquireText1.MyTextBox1, New Object() {New KeyPressEventArgs(ChrW(13))})
        WaitForPage(dialog)
    End Sub

    Private Shared Sub WaitForPage(ByVal dialog As Dialogs2.DataListDialog)
        ' Waits up to 20 seconds while BackgroundWorker2 is busy, pumping messages so work the
        ' worker posts back to this thread can run. On timeout it returns without failing, and the
        ' asserts that follow then fail.
        Dim limit As Date = Now.AddSeconds(20)
        While dialog.BackgroundWorker2.IsBusy AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' The address of the page is the server's; the browser control does not show it under Mono.
    Private Shared Function Fetch(ByVal browser As App.Hosting.LocalBrowser, ByVal path As String) As String
        ' The server sits in a private field, so it is read by reflection and BuildUri is called
        ' late-bound; the path is resolved against that base, and "" gives the base itself.
        Dim server As Object = GetType(App.Hosting.LocalBrowser).GetField("server", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(browser)
        ' With no proxy the loopback request goes straight to the server, and UTF-8 decoding lets
        ' the Chinese page text compare exactly.
        Using client As New WebClient With {.Proxy = Nothing, .Encoding = Text.Encoding.UTF8}
            Return client.DownloadString(New Uri(CType(server.BuildUri(), Uri), path))
        End Using
    End Function

    <Fact>
    Public Sub SearchShowsTheScansAndProblemsOfTheTypedNumberAndKeepsIt()
        UseSearchTable()
        Using dialog As New Dialogs2.DataListDialog()
            dialog.Show()
            ' The number is typed in lower case while the page and the history are checked for
            ' A100.
            Search(dialog, "a100")

            Dim page As String = Fetch(dialog.WebBrowserEx1, "")
            Assert.Contains("</td><td>O1</td><td>SCAN</td><td>P1</td><td>A100</td><td>Y1</td><td>C1</td><td>S1</td><td>1.5</td></tr>", page)
            Assert.Contains("<tr><td>1</td><td>PROBLEM</td><td>broken</td><td>O2</td><td>C2</td><td>", page)
            ' This cell appears when the number has no PROBLEM row, as B200 shows in the next
            ' test.
            Assert.DoesNotContain("<td>none</td>", page)
            ' The files beside the program (the page's head file lives there) are served too.
            Assert.NotEmpty(Fetch(dialog.WebBrowserEx1, IO.Path.GetFileName(IO.Directory.GetFiles(Application.StartupPath).First())))
            ' The history holds one entry, in upper case.
            Assert.Equal({"A100"}, dialog.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnTheHistorySearchesThatNumberAgain()
        UseSearchTable()
        Using dialog As New Dialogs2.DataListDialog()
            dialog.Show()
            Search(dialog, "b200")
            Search(dialog, "a100")
            dialog.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "B200").Selected = True

            ' OnMouseClick is protected, so it is raised by reflection after B200 has been
            ' selected; the history item is chosen through the selection, not through the click
            ' point.
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.ListView1, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            WaitForPage(dialog)

            Dim page As String = Fetch(dialog.WebBrowserEx1, "")
            Assert.Contains("<td>B200</td>", page)
            Assert.DoesNotContain("A100", page)
            ' B200 has no PROBLEM row, so the page holds the none row instead.
            Assert.Contains("<tr><td>none</td><td></td>", page)
            ' Picking from the history also puts the number back into the search box.
            Assert.Equal("B200", dialog.BsInquireText1.GetInputText())
        End Using
    End Sub

    <Fact>
    Public Sub BrowserServerGivesTheFilesOfTheFolderAndNotFoundForOthers()
        ' Only the texts are needed here; this test does not touch the database.
        TestStrings.UseTable(Texts())
        ' A new folder per run keeps files from earlier runs out of the server's view.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "search-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "head.css"), "td{}")
        ' A name with a space checks that an escaped request path still finds the file.
        IO.File.WriteAllText(IO.Path.Combine(folder, "head 2.css"), "th{}")
        Using browser As New App.Hosting.LocalBrowser()
            browser.NavigateToPage("<p>页</p>", folder)

            Assert.Equal("<p>页</p>", Fetch(browser, ""))
            Assert.Equal("td{}", Fetch(browser, "head.css"))
            Assert.Equal("th{}", Fetch(browser, "head 2.css"))
            ' WebClient turns the 404 answer into a WebException, whose Response carries the
            ' status.
            Dim e As WebException = Assert.Throws(Of WebException)(Function() Fetch(browser, "none.css"))
            Assert.Equal(HttpStatusCode.NotFound, CType(e.Response, HttpWebResponse).StatusCode)
        End Using
    End Sub
End Class
