' Moves tabular data between DataGridView controls and Excel workbooks through NPOI. For export,
' ExportTable checks the grid's data and asks for a path. WriteTableToWorkbook then builds an .xls
' workbook in memory, and WriteBytesToFile saves its bytes. Tables over 60000 rows go through
' WriteTimeSheetRows, which writes several files. For import, LoadIntoGrid calls
' ReadWorkbookToTable, which reads the first sheet of an .xls or .xlsx file and reports success
' through a ByRef flag. Most failures are shown in message dialogs instead of being thrown.
Imports App.Dialogs
Imports MessageDialog = App.Dialogs.DraggableForm

Namespace App.Export
Friend Class DataExporter

    ''' <summary>
    ''' 导出表至excel
    ''' </summary>
    Public Shared Function ExportTable(e As Object, Optional o As String = "导出数据") As Boolean '导出数据至Excel
        Dim dt As New DataTable
        Dim ofd As New SaveFileDialog
        dt = CType(e, DataGridView).DataSource
        ' A null source and an empty table give the same error and return False before the save
        ' dialog opens.
        If dt Is Nothing Then
            Dim b As New MessageDialog("无数据可供导出。", "错误")
            b.ShowDialog()
            Return False
        End If
        If dt.Rows.Count <= 0 Then
            Dim b As New MessageDialog("无数据可供导出。", "错误")
            b.ShowDialog()
            Return False
        End If
        Dim xPath As String, fType As String
        xPath = ""
        With ofd
            .RestoreDirectory = True
            .AddExtension = True
            .DefaultExt = ".xls|*.xls"
            .Filter = "xls工作表(*.xls)|*.xls"
            .Title = "请选择Excel文件所在位置"
            .FileName = o
            If .ShowDialog() = DialogResult.OK Then
                xPath = .FileName
            End If
        End With
        ' Cancelling leaves xPath empty, so Right gives "" and the method returns False; a chosen
        ' name such as "a.xls" yields ".xls".
        fType = Right(xPath, 4)
        If fType = "" Then
            Return False
        End If
        If fType = ".xls" Or fType = "????" Then
            Return WriteTableToWorkbook(CType(CType(e, DataGridView).DataSource, DataTable), xPath)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Skips the data checks and the save dialog; o is used directly as the output path.
    ''' </summary>
    Public Shared Function ExportTableData(e, o) As Boolean
        Return WriteTableToWorkbook(CType(CType(e, DataGridView).DataSource, DataTable), o)
    End Function

    ''' <summary>
    ''' e is a DataTable and o the full output path; small tables become one workbook, larger ones
    ''' are handed to WriteTimeSheetRows.
    ''' </summary>
    Public Shared Function WriteTableToWorkbook(e, o) As Boolean
        Dim workbook As NPOI.HSSF.UserModel.HSSFWorkbook
        Dim ms As System.IO.MemoryStream
        Dim headRow As NPOI.HSSF.UserModel.HSSFRow
        Dim sheet As NPOI.HSSF.UserModel.HSSFSheet
        Dim colIndex As Integer
        Dim rowIndex As Integer
        Dim sheetRow As NPOI.HSSF.UserModel.HSSFRow
        Dim cellIndex As Integer
        Dim singleSheet As Boolean

        ' Rows.Count - 1 < 60000 means at most 60000 data rows, so 60000 rows stay in one file
        ' while 60001 are split.
        singleSheet = CType(e, DataTable).Rows.Count - 1 < 60000
        If singleSheet Then
            workbook = New NPOI.HSSF.UserModel.HSSFWorkbook()
            sheet = workbook.CreateSheet("Sheet")
            ' Row 0 holds the column names, so each data row is written one row lower than its
            ' table index.
            headRow = sheet.CreateRow(0)
            For colIndex = 0 To CType(e, DataTable).Columns.Count - 1
                headRow.CreateCell(colIndex).SetCellValue(CType(e, DataTable).Columns.Item(colIndex).ColumnName)
            Next
            For rowIndex = 0 To CType(e, DataTable).Rows.Count - 1
                sheetRow = sheet.CreateRow(rowIndex + 1)
                For cellIndex = 0 To CType(e, DataTable).Columns.Count - 1
                    ' Every value is written through ToString, so numbers and dates become text
                    ' cells.
                    sheetRow.CreateCell(cellIndex).SetCellValue(CType(e, DataTable).Rows.Item(rowIndex)(cellIndex).ToString())
                Next
            Next
            ' The workbook is serialized to memory first and the bytes are then handed to
            ' WriteBytesToFile.
            ms = New System.IO.MemoryStream()
            workbook.Write(ms)
            WriteBytesToFile(ms, o)
            workbook = Nothing
            ms.Close()
            ms.Dispose()
            Return True
        Else
            Return WriteTimeSheetRows(e, o)
        End If
    End Function

    ''' <summary>
    ''' Writes one workbook per block of 60000 rows, each with its own header row, and returns True
    ''' after the last file.
    ''' </summary>
    Public Shared Function WriteTimeSheetRows(e, o) As Boolean
        Dim workbook As NPOI.HSSF.UserModel.HSSFWorkbook
        Dim ms As System.IO.MemoryStream
        Dim sheetRow As NPOI.HSSF.UserModel.HSSFRow
        Dim sheet As NPOI.HSSF.UserModel.HSSFSheet
        Dim rowIndex As Long
        Dim headRow As NPOI.HSSF.UserModel.HSSFRow
        Dim sheetCount As Long
        Dim rowTemp As Long
        Dim headIndex As Integer
        Dim colIndex As Integer
        Dim rowCount As Long
        Dim sheetRowIndex As Long

        rowCount = 0
        sheetCount = 0
        ' Integer division gives the last block index, e.g. 130000 rows: 129999 \ 60000 = 2, so
        ' blocks 0 to 2 hold 60000, 60000 and 10000 rows.
        sheetCount = (CType(e, DataTable).Rows.Count - 1) \ 60000
        rowCount = CType(e, DataTable).Rows.Count
        For rowTemp = 0 To sheetCount
            workbook = New NPOI.HSSF.UserModel.HSSFWorkbook()
            sheet = workbook.CreateSheet("Sheet")
            headRow = sheet.CreateRow(0)
            For headIndex = 0 To CType(e, DataTable).Columns.Count - 1
                headRow.CreateCell(headIndex).SetCellValue(CType(e, DataTable).Columns.Item(headIndex).ColumnName)
            Next
            ' Restarting at zero per block puts each file's first data row directly under its
            ' header.
            sheetRowIndex = 0
            For rowIndex = (rowTemp - 0) * 60000 To ((rowTemp - 0) * 60000) + 60000 - 1
                ' Ends the last, partial block; with 130000 rows, rowIndex 130000 exits the loop.
                If rowIndex + 1 > rowCount Then
                    Exit For
                End If

                sheetRow = sheet.CreateRow(sheetRowIndex + 1)
                For colIndex = 0 To CType(e, DataTable).Columns.Count - 1
                    sheetRow.CreateCell(colIndex).SetCellValue(CType(e, DataTable).Rows.Item(rowIndex)(colIndex).ToString())
                Next
                sheetRowIndex += 1
            Next
            ms = New System.IO.MemoryStream()
            workbook.Write(ms)
            ' The name is o plus "_", the block index and ".xls", so "report.xls" gives
            ' "report.xls_0.xls", "report.xls_1.xls" and so on.
            WriteBytesToFile(ms, CStr(o) & "_" & CStr(rowTemp) & ".xls")
            workbook = Nothing
            ms.Close()
            ms.Dispose()
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies the whole memory stream into file o; FileMode.Create replaces an existing file, and
    ''' exceptions from the file stream reach the caller.
    ''' </summary>
    Public Shared Function WriteBytesToFile(e, o) As Boolean
        Dim byData() As Byte
        Dim fs As New System.IO.FileStream(CStr(o), IO.FileMode.Create, IO.FileAccess.Write)
        byData = CType(e, System.IO.MemoryStream).ToArray()
        fs.Write(byData, 0, byData.Length)

        fs.Flush()
        fs.Close()
        fs.Dispose()
        byData = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Fills grid e from file path o and returns the success flag; if the first read throws, it
    ''' reads once more, and an exception from that second read propagates.
    ''' </summary>
    Public Shared Function LoadIntoGrid(e, o) As Boolean
        Dim rs As Boolean
        Dim loaded As Boolean
        Dim retryLoaded As Boolean

        Try
            CType(e, DataGridView).DataSource = ReadWorkbookToTable(o, loaded)
            rs = loaded
        Catch ex As Exception
            CType(e, DataGridView).DataSource = ReadWorkbookToTable(o, retryLoaded)
            rs = retryLoaded
        End Try
        ' Clears only the local parameter; the grid keeps its new data source.
        e = Nothing
        Return rs
    End Function

    ''' <summary>
    ''' o is set True only when a table is returned; every failure path leaves it False, shows a
    ''' dialog and returns Nothing.
    ''' </summary>
    Public Shared Function ReadWorkbookToTable(e As Object, ByRef o As Boolean) As DataTable
        o = False
        Dim fileName As String = CStr(e)
        Dim s As String
        ' The extension selects XSSF for .xlsx and HSSF for .xls; any other extension is reported
        ' as a wrong format.
        s = System.IO.Path.GetExtension(CStr(e))

        Try
            If s = ".xlsx" Then
                Try
                    Dim workbook As NPOI.XSSF.UserModel.XSSFWorkbook
                    ' The constructor reads the whole workbook, so the file is closed before the
                    ' sheet is used.
                    Using fs = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                        workbook = New NPOI.XSSF.UserModel.XSSFWorkbook(fs)
                    End Using
                    Dim sheet As NPOI.XSSF.UserModel.XSSFSheet = workbook.GetSheetAt(0)
                    Dim rows As IEnumerator = sheet.GetRowEnumerator()

                    Dim table As New DataTable()

                    ' Column names come from the first row's cells as strings; LastCellNum is one
                    ' past the last cell index, so the loop covers each header cell.
                    For j As Integer = 0 To sheet.GetRow(0).LastCellNum - 1
                        table.Columns.Add(sheet.GetRow(0).GetCell(j).StringCellValue)
                    Next

                    ' The enumerator also visits the header row, which is added here and removed
                    ' after the loop.
                    While rows.MoveNext()

                        Dim row As NPOI.XSSF.UserModel.XSSFRow = CType(rows.Current, NPOI.XSSF.UserModel.XSSFRow)
                        Dim newRow As DataRow = table.NewRow()

                        For i As Integer = 0 To row.LastCellNum - 1
                            Dim cel As NPOI.XSSF.UserModel.XSSFCell = row.GetCell(i)
                            If cel Is Nothing Then
                                ' Missing cells stay null in the DataRow; present cells are stored
                                ' as their displayed string.
                                newRow(i) = Nothing
                            Else
                                newRow(i) = cel.ToString()
                            End If
                        Next

                        table.Rows.Add(newRow)
                    End While
                    table.Rows.RemoveAt(0)
                    o = True
                    Return table
                Catch ex As Exception
                    o = False
                    Dim b As New MessageDialog("导入失败：" & ex.ToString(), "错误")
                    b.ShowDialog()
                End Try
            ElseIf s = ".xls" Then
                Try
                    Dim workbook As NPOI.HSSF.UserModel.HSSFWorkbook
                    Using fs = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                        workbook = New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
                    End Using
                    Dim sheet As NPOI.HSSF.UserModel.HSSFSheet = workbook.GetSheetAt(0)
                    Dim rows As IEnumerator = sheet.GetRowEnumerator()

                    Dim table As New DataTable()

                    ' Same header and row handling as the .xlsx branch, using the HSSF types.
                    For j As Integer = 0 To sheet.GetRow(0).LastCellNum - 1
                        table.Columns.Add(sheet.GetRow(0).GetCell(j).StringCellValue)
                    Next

                    While rows.MoveNext()

                        Dim row As NPOI.HSSF.UserModel.HSSFRow = CType(rows.Current, NPOI.HSSF.UserModel.HSSFRow)
                        Dim newRow As DataRow = table.NewRow()

                        For j As Integer = 0 To row.LastCellNum - 1
                            Dim c As NPOI.HSSF.UserModel.HSSFCell = row.GetCell(j)
                            If c Is Nothing Then
                                newRow(j) = Nothing
                            Else
                                newRow(j) = c.ToString()
                            End If
                        Next
                        table.Rows.Add(newRow)
                    End While
                    table.Rows.RemoveAt(0)
                    o = True
                    Return table
                Catch ex As Exception
                    o = False
                    Dim b As New MessageDialog("导入失败：" & ex.ToString(), "错误")
                    b.ShowDialog()
                End Try
            Else
                o = False
                Dim b As New MessageDialog("导入文件格式不正确。", "错误")
                b.ShowDialog()
            End If

        Catch ex As Exception
            o = False

            Dim b As New MessageDialog("导入文件格式不正确。", "错误")
            b.ShowDialog()

        End Try
        ' Reached only after a failure.
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike the other members, this is an instance method; column names come from each grid
    ''' column's Name, and Convert.ToString turns empty cell values into empty strings.
    ''' </summary>
    Public Function GridToTable(e As DataGridView) As DataTable

        Dim dt As New DataTable()

        For colIndex As Integer = 0 To e.Columns.Count - 1
            Dim column As New DataColumn(e.Columns(colIndex).Name.ToString())
            dt.Columns.Add(column)
        Next
        For rowIndex As Integer = 0 To e.Rows.Count - 1
            Dim row As DataRow = dt.NewRow()
            For colIndex As Integer = 0 To e.Columns.Count - 1
                row(colIndex) = Convert.ToString(e.Rows(rowIndex).Cells(colIndex).Value)
            Next
            dt.Rows.Add(row)
        Next
        Return dt
    End Function

End Class
End Namespace
