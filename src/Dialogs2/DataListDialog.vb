' A search dialog that runs a database query for the entered or clicked text on a background
' worker and shows the rows as an HTML page in an embedded browser. A search request, from
' GetDataEvent or a click on a history entry, starts BackgroundWorker2. Its DoWork opens a
' connection, runs OrderDataAccess.QueryByFields and stores the table in resultTable through a
' synchronous Invoke. RunWorkerCompleted then calls BuildReport, which appends rows to the
' fragments from GetPageTemplate and passes the page to ShowReportText. IsIgnoredText splits the
' rows between the page's two sections by their third column.
Imports System.ComponentModel
Imports System.IO
Imports Config
Imports App.Sales.Connections
Imports App.Data.MySql
Imports DeliveryRecords
Imports App.Courier
Imports Resources2

Namespace Dialogs2
Class DataListDialog
    Public Sub New()

        ' 此调用是设计程序所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    '对象创建
    Private resultTable As New DataTable
    Private secondaryTable As New DataTable
    ''' <summary>
    ''' Empty until Load runs; only its folder is ever used, and that folder is
    ''' Application.StartupPath because the file name is combined directly onto it.
    ''' </summary>
    Private headPagePath As String = String.Empty
    ''' <summary>
    ''' One instance is created with the form and applied to every connector that DoWork creates, so
    ''' all queries share its settings.
    ''' </summary>
    Private loaderSettings As New ResourceLoader

    ''' <summary>
    ''' Clears the main form's SeventhDone flag on every close, whatever the close reason; the CType
    ''' throws if the current BSForm is not a MainForm.
    ''' </summary>
    Private Sub DataListDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        CType(d.AppContext.Current.BSForm, MainForm).SeventhDone = False
    End Sub

    ''' <summary>
    ''' Runs once before any search can complete, so ShowReportText always has a folder to pass.
    ''' </summary>
    Private Sub DataListDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        headPagePath = Path.Combine(Application.StartupPath, "SearchPrintHead.html")
    End Sub

    ''加载html字符串
    Private Sub ShowReportText(ByVal html As String)
        ' The head page path goes along with the HTML string. It is set in Load, so reports are
        ' only shown after the form has loaded.
        ' NavigateToPage takes the folder its server reads the page's files from: the head page's folder.
        WebBrowserEx1.NavigateToPage(html, Path.GetDirectoryName(headPagePath))
    End Sub

    ''' <summary>
    ''' Called on the UI thread through DoWork's Invoke; the table arrives as the sender and e is
    ''' ignored. The reference is replaced rather than the old table being refilled, so BuildReport
    ''' reads either the previous result or the new one.
    ''' </summary>
    Private Sub SetResultTable(ByVal table As DataTable, ByVal e As EventArgs)
        resultTable = table
    End Sub

    Private Sub SetSecondaryTable(ByVal table As DataTable, ByVal e As EventArgs)
        secondaryTable = table
    End Sub

    ''加载数据
    Private Sub BackgroundWorker2_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ' A new connector is created for each query, in network mode, and loaderSettings is
        ' applied before it is opened.
        Dim connector As New DatabaseConnector(cw.ln.LoadMode.Network)
        CType(connector.MySqlLink, MySqlDatabase).ApplySettings(loaderSettings)
        ' The Invoke arguments below are evaluated on the worker thread, so QueryByFields runs in
        ' the background and only the assignment crosses to the UI thread.
        connector.TryOpen()
        ' Invoke is synchronous, so resultTable is assigned on the UI thread before DoWork
        ' returns, and therefore before RunWorkerCompleted runs BuildReport. The query gets the
        ' input trimmed and upper-cased. The table travels as the EventHandler's sender argument.
        ' Both EventHandler arguments are passed: Mono's Invoke hands the array over as the argument list.
        Me.Invoke(New EventHandler(AddressOf SetResultTable), New Object() {OrderDataAccess.QueryByFields(Trim(BsInquireText1.GetInputText().ToUpper()), CType(connector.MySqlLink, MySqlDatabase).Connection), EventArgs.Empty})
        ' Reached only if the query and Invoke return without throwing; an exception ends DoWork
        ' before TryClose, leaves resultTable as it was, and RunWorkerCompleted still runs.
        connector.TryClose()
    End Sub

    ''' <summary>
    ''' e.Error and e.Cancelled are not read, so the report is always rebuilt from whatever
    ''' resultTable holds: the new result after a successful query, the previous one after a failed
    ''' one.
    ''' </summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        BuildReport()
        ' Pairs with the BeginAsyncIndication call made just before each RunWorkerAsync.
        EndAsyncIndication()
    End Sub

    ''' <summary>
    ''' Raised by the inquiry box; starts a query unless one is already running, in which case the
    ''' request is dropped but the text still goes into the history.
    ''' </summary>
    Private Sub BsInquireText1_GetDataEvent() Handles BsInquireText1.GetDataEvent
        BackgroundWorker2.WorkerReportsProgress = True
        BackgroundWorker2.WorkerSupportsCancellation = True
        ' IsBusy guards RunWorkerAsync, which throws if the worker is already running.
        If Not BackgroundWorker2.IsBusy Then
            BeginAsyncIndication()
            BackgroundWorker2.RunWorkerAsync()
        End If
        ' The history entry is upper-cased but not trimmed, while the query trims: for " ab1 " the
        ' list shows " AB1 " and the query receives "AB1". New entries go to the top and repeats
        ' are kept.
        If BsInquireText1.GetInputText().ToUpper() <> "" Then
            Dim item As New ListViewItem(BsInquireText1.GetInputText().ToUpper())
            ListView1.Items.Insert(0, item)
        End If
    End Sub

    ''' <summary>
    ''' Builds the page as one string: the template, then a first section of rows whose third column
    ''' is not an ignored text, then a second section of rows whose third column is, then closing
    ''' fragments. Each cell value sits between fragments 36358 and 36370, and each row between
    ''' 36346 and 36384.
    ''' </summary>
    Private Sub BuildReport()
        Dim html As String = ""
        html = GetPageTemplate()
        ' Opening fragments of the first section; the last two also end the second section's
        ' opening run.
        html += ResourceStrings.zuo(35948)
        html += ResourceStrings.zuo(35960)
        html += ResourceStrings.zuo(35990)
        html += ResourceStrings.zuo(36034)
        html += ResourceStrings.zuo(36052)
        html += ResourceStrings.zuo(36082)
        html += ResourceStrings.zuo(36112)
        html += ResourceStrings.zuo(36142)
        html += ResourceStrings.zuo(36172)
        html += ResourceStrings.zuo(36198)
        html += ResourceStrings.zuo(36226)
        html += ResourceStrings.zuo(36254)
        html += ResourceStrings.zuo(36282)
        html += ResourceStrings.zuo(36308)
        html += ResourceStrings.zuo(36328)
        Try
            ' Rows are emitted in table order with columns 1, 13, 2, 9, 0, 15, 18, 7 and 3 as
            ' cells; these are positions in QueryByFields' result, so a change to its column order
            ' shifts every cell.
            For i As Integer = 0 To resultTable.Rows.Count - 1
                ' CStr throws on a DBNull third column. Any exception ends the loop at that row
                ' and the Catch discards it, while the fragments after the Try still close the
                ' section, so the page holds the rows built so far.
                If Not IsIgnoredText(CStr(resultTable.Rows(i)(2))) Then
                    html += ResourceStrings.zuo(36346)
                    ' The + lines pass each cell to VB's late-bound addition, which concatenates
                    ' string values; the last cell uses & with ToString, which turns any value
                    ' into text first.
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(1) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(13) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(2) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(9) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(0) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(15) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(18) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(i)(7) + ResourceStrings.zuo(36370)
                    html = html & ResourceStrings.zuo(36358) & resultTable.Rows(i)(3).ToString() & ResourceStrings.zuo(36370)
                    html += ResourceStrings.zuo(36384)
                End If
            Next
        Catch ex As Exception
        End Try
        ' Closes the first section and opens the second with the same leading and trailing
        ' fragments the first one used, plus its own in between.
        html += ResourceStrings.zuo(36398)
        html += ResourceStrings.zuo(36418)
        html += ResourceStrings.zuo(35948)
        html += ResourceStrings.zuo(36438)
        html += ResourceStrings.zuo(36438)
        html += ResourceStrings.zuo(36452)
        html += ResourceStrings.zuo(35990)
        html += ResourceStrings.zuo(36034)
        html += ResourceStrings.zuo(36484)
        html += ResourceStrings.zuo(36510)
        html += ResourceStrings.zuo(36540)
        html += ResourceStrings.zuo(36570)
        html += ResourceStrings.zuo(36600)
        html += ResourceStrings.zuo(36628)
        html += ResourceStrings.zuo(36308)
        html += ResourceStrings.zuo(36328)
        Try
            ' serial numbers only the rows this loop emits, starting at 1: if rows 0, 3 and 5
            ' match, they show 1, 2 and 3, and serial ends at 4.
            Dim serial As Long = 1
            ' Cells are the serial, then columns 2, 20, 13, 18 and 1, so a matching row needs at
            ' least 21 columns or the exception ends the loop.
            For j As Integer = 0 To resultTable.Rows.Count - 1
                If IsIgnoredText(CStr(resultTable.Rows(j)(2))) Then
                    html += ResourceStrings.zuo(36346)
                    html = html & ResourceStrings.zuo(36358) & serial.ToString() & ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(j)(2) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(j)(20) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(j)(13) + ResourceStrings.zuo(36370)
                    html = html + ResourceStrings.zuo(36358) + resultTable.Rows(j)(18) + ResourceStrings.zuo(36370)
                    html = html & ResourceStrings.zuo(36358) & resultTable.Rows(j)(1).ToString() & ResourceStrings.zuo(36370)
                    html += ResourceStrings.zuo(36384)
                    serial += 1
                End If
            Next
            ' serial still at 1 means no row matched, which includes an empty result. A
            ' placeholder row of one 36658 fragment and five 36682 fragments then fills the
            ' section: six cells, the same count as each data row.
            If serial = 1 Then
                html += ResourceStrings.zuo(36346)
                html += ResourceStrings.zuo(36658)
                html += ResourceStrings.zuo(36682)
                html += ResourceStrings.zuo(36682)
                html += ResourceStrings.zuo(36682)
                html += ResourceStrings.zuo(36682)
                html += ResourceStrings.zuo(36682)
                html += ResourceStrings.zuo(36384)
            End If
        Catch ex As Exception
        End Try
        ' Closing fragments; 35948 also opened both sections, and the finished string goes to the
        ' browser through ShowReportText.
        html += ResourceStrings.zuo(36398)
        html += ResourceStrings.zuo(36418)
        html += ResourceStrings.zuo(35948)
        html += ResourceStrings.zuo(36704)
        html += ResourceStrings.zuo(36722)
        ShowReportText(html)
    End Sub

    ''' <summary>
    ''' Returns the fixed page head that BuildReport appends to; it reads no state, so every call
    ''' gives the same string. Fragment 37336 recurs between groups, and three runs beginning with
    ''' 37094 are identical apart from a few keys each.
    ''' </summary>
    Private Function GetPageTemplate() As String
        Dim page As String
        page = ""
        page += ResourceStrings.zuo(36740)
        page += ResourceStrings.zuo(36756)
        page += ResourceStrings.zuo(36772)
        page += ResourceStrings.zuo(36820)
        page += ResourceStrings.zuo(36888)
        page += ResourceStrings.zuo(36938)
        page += ResourceStrings.zuo(37040)
        page += ResourceStrings.zuo(37060)
        page += ResourceStrings.zuo(37078)
        page += ResourceStrings.zuo(37094)
        page += ResourceStrings.zuo(37140)
        page += ResourceStrings.zuo(37182)
        page += ResourceStrings.zuo(37258)
        page += ResourceStrings.zuo(37286)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37342)
        page += ResourceStrings.zuo(37384)
        page += ResourceStrings.zuo(37446)
        page += ResourceStrings.zuo(37494)
        page += ResourceStrings.zuo(37546)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37624)
        page += ResourceStrings.zuo(37648)
        page += ResourceStrings.zuo(37702)
        page += ResourceStrings.zuo(37760)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37844)
        page += ResourceStrings.zuo(37904)
        page += ResourceStrings.zuo(37960)
        page += ResourceStrings.zuo(38000)
        page += ResourceStrings.zuo(38036)
        page += ResourceStrings.zuo(38082)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38134)
        page += ResourceStrings.zuo(38208)
        page += ResourceStrings.zuo(38270)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38334)
        page += ResourceStrings.zuo(38394)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37040)
        page += ResourceStrings.zuo(37094)
        page += ResourceStrings.zuo(38430)
        page += ResourceStrings.zuo(37182)
        page += ResourceStrings.zuo(37258)
        page += ResourceStrings.zuo(37286)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37342)
        page += ResourceStrings.zuo(38472)
        page += ResourceStrings.zuo(37446)
        page += ResourceStrings.zuo(37494)
        page += ResourceStrings.zuo(37546)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38534)
        page += ResourceStrings.zuo(37648)
        page += ResourceStrings.zuo(37702)
        page += ResourceStrings.zuo(37760)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37844)
        page += ResourceStrings.zuo(38558)
        page += ResourceStrings.zuo(38614)
        page += ResourceStrings.zuo(38000)
        page += ResourceStrings.zuo(38036)
        page += ResourceStrings.zuo(38082)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38134)
        page += ResourceStrings.zuo(38656)
        page += ResourceStrings.zuo(38270)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38718)
        page += ResourceStrings.zuo(38394)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37040)
        page += ResourceStrings.zuo(37094)
        page += ResourceStrings.zuo(38778)
        page += ResourceStrings.zuo(37182)
        page += ResourceStrings.zuo(37258)
        page += ResourceStrings.zuo(37286)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37342)
        page += ResourceStrings.zuo(38820)
        page += ResourceStrings.zuo(37446)
        page += ResourceStrings.zuo(37494)
        page += ResourceStrings.zuo(37546)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38882)
        page += ResourceStrings.zuo(37648)
        page += ResourceStrings.zuo(37702)
        page += ResourceStrings.zuo(37760)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37844)
        page += ResourceStrings.zuo(38906)
        page += ResourceStrings.zuo(38614)
        page += ResourceStrings.zuo(38000)
        page += ResourceStrings.zuo(38036)
        page += ResourceStrings.zuo(38082)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(38134)
        page += ResourceStrings.zuo(38962)
        page += ResourceStrings.zuo(38270)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(39024)
        page += ResourceStrings.zuo(38394)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(37040)
        page += ResourceStrings.zuo(37094)
        page += ResourceStrings.zuo(39084)
        page += ResourceStrings.zuo(39098)
        page += ResourceStrings.zuo(39106)
        page += ResourceStrings.zuo(39116)
        page += ResourceStrings.zuo(39126)
        page += ResourceStrings.zuo(39136)
        page += ResourceStrings.zuo(39146)
        page += ResourceStrings.zuo(39156)
        page += ResourceStrings.zuo(39166)
        page += ResourceStrings.zuo(39176)
        page += ResourceStrings.zuo(39186)
        page += ResourceStrings.zuo(39196)
        page += ResourceStrings.zuo(39206)
        page += ResourceStrings.zuo(39216)
        page += ResourceStrings.zuo(39228)
        page += ResourceStrings.zuo(39312)
        page += ResourceStrings.zuo(39348)
        page += ResourceStrings.zuo(39370)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(39412)
        page += ResourceStrings.zuo(39428)
        page += ResourceStrings.zuo(39478)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(39506)
        page += ResourceStrings.zuo(39106)
        page += ResourceStrings.zuo(39116)
        page += ResourceStrings.zuo(39126)
        page += ResourceStrings.zuo(39136)
        page += ResourceStrings.zuo(39146)
        page += ResourceStrings.zuo(39638)
        page += ResourceStrings.zuo(39650)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(39690)
        page += ResourceStrings.zuo(39702)
        page += ResourceStrings.zuo(39746)
        page += ResourceStrings.zuo(39780)
        page += ResourceStrings.zuo(39818)
        page += ResourceStrings.zuo(39856)
        page += ResourceStrings.zuo(39898)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(39944)
        page += ResourceStrings.zuo(39972)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(39690)
        page += ResourceStrings.zuo(40006)
        page += ResourceStrings.zuo(40044)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(40066)
        page += ResourceStrings.zuo(40078)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(40114)
        page += ResourceStrings.zuo(40126)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(40162)
        page += ResourceStrings.zuo(39312)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(40174)
        page += ResourceStrings.zuo(40186)
        page += ResourceStrings.zuo(39650)
        page += ResourceStrings.zuo(40220)
        page += ResourceStrings.zuo(37336)
        page += ResourceStrings.zuo(40262)
        page += ResourceStrings.zuo(40274)
        page += ResourceStrings.zuo(40308)
        page += ResourceStrings.zuo(40342)
        page += ResourceStrings.zuo(37336)
        ' Ends with 37040, the same fragment that precedes each of the repeated groups above.
        page += ResourceStrings.zuo(37040)
        Return page
    End Function

    ''' <summary>
    ''' Compares the text with seven fixed strings by plain equality; Or evaluates all seven
    ''' comparisons even after a match. The result decides which section of BuildReport a row lands
    ''' in, so adding a string here moves the matching rows from the first section to the second.
    ''' </summary>
    Private Function IsIgnoredText(ByVal text As String) As Boolean
        Dim ignored As Boolean
        If text = ResourceStrings.zuo(40386) Or text = ResourceStrings.zuo(40402) Or text = ResourceStrings.zuo(40420) Or text = ResourceStrings.zuo(40434) Or text = ResourceStrings.zuo(40448) Or text = ResourceStrings.zuo(40462) Or text = ResourceStrings.zuo(40476) Then
            ignored = True
        Else
            ignored = False
        End If
        Return ignored
    End Function

    ''' <summary>
    ''' Re-runs the search for the clicked history entry: its text is put into the inquiry box,
    ''' which DoWork reads, and the worker starts unless it is busy. Unlike GetDataEvent, nothing is
    ''' added to the list, so clicking does not grow the history.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseClick
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim selectedText As String = ""
        selectedText = ListView1.SelectedItems(0).SubItems(0).Text
        ' Empty text starts no search and leaves the inquiry box unchanged.
        If selectedText <> "" Then
            BsInquireText1.SetInputText(selectedText)
            BackgroundWorker2.WorkerReportsProgress = True
            BackgroundWorker2.WorkerSupportsCancellation = True
            If Not BackgroundWorker2.IsBusy Then
                BeginAsyncIndication()
                BackgroundWorker2.RunWorkerAsync()
            End If
        End If
    End Sub
End Class
End Namespace
