' Tests of clsTExcel's jobs, run against the Excel stand-in (stubs/Excel).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Office.Interop
Imports PCLASS_B001.pub

''' <summary>
''' Each test builds its own clsTExcel objects, and saved books go to a temporary folder for this
''' instance that Dispose deletes.
''' </summary>
Public Class ExcelTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "ExcelTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>A workbook file whose first sheet is named sheetName and holds data from A1.</summary>
    Private Function SavedBook(ByVal fileName As String, ByVal sheetName As String, ByVal data As Object(,)) As String
        ' A separate clsTExcel for each book, closed after saving, so a later open reads the file
        ' rather than this instance's copy.
        Dim excel As New clsTExcel
        ' The data starts at row 1, column 1 of a new sheet, and the sheet gets the given name.
        excel.BuildSheet(excel.CreateNewSheet(), sheetName, data, 1, 1)
        Dim file As String = Path.Combine(_folder, fileName)
        excel.Workbook.SaveAs(file)
        excel.Workbook.Close()
        Return file
    End Function

    <Fact>
    Public Sub CreateObjectFindsTheStandInByProgId()
        ' CreateObject resolves the ProgID to the Excel.Application type the project references.
        Assert.IsType(Of Excel.Application)(CreateObject("Excel.Application"))
        ' GetObject(, "Excel.Application") never finds a running instance under Mono, so CheckExcelRun
        ' falls back to New Excel.Application.
        Assert.NotNull(New clsTExcel().CheckExcelRun())
    End Sub

    <Fact>
    Public Sub BuildSheetThenReadCellsAndRows()
        Dim excel As New clsTExcel
        ' A header row of strings, an Integer and a numeric string, all of which read back as
        ' text.
        Dim data(,) As Object = {{"名称", "数量"}, {"苹果", 3}, {"梨", "12.5"}}
        ' The data starts at row 2, column 1, so A1 stays empty and the header lands in A2.
        Dim sheet As Excel.Worksheet = excel.BuildSheet(excel.CreateNewSheet(), "销售", data, 2, 1)

        Assert.Equal("销售", sheet.Name)
        Assert.Equal("名称", excel.GetSheetCellValue(sheet, "A2"))
        ' Values come back as strings, so the Integer 3 reads as "3".
        Assert.Equal("3", excel.GetSheetCellValue(sheet, "B3"))
        ' Absolute references with $ are accepted.
        Assert.Equal("12.5", excel.GetSheetCellValue(sheet, "$B$4"))
        ' An empty cell gives Nothing, while text that is not a cell address gives an empty
        ' string.
        Assert.Null(excel.GetSheetCellValue(sheet, "A1"))
        Assert.Equal("", excel.GetSheetCellValue(sheet, "not a cell"))

        ' Three rows come back, keyed from 0, each as its cells joined with commas.
        Dim rows As Hashtable = excel.GetColumnHasData(sheet, 2, 1, 3)
        Assert.Equal(3, rows.Count)
        Assert.Equal("名称,数量", rows(0))
        Assert.Equal("苹果,3", rows(1))
        Assert.Equal("梨,12.5", rows(2))
    End Sub

    <Fact>
    Public Sub AppendSheetFromFileCopiesTheFirstSheetBehindTheLast()
        ' Each saved book has a single sheet of data, named so the two can be told apart after the
        ' merge.
        Dim baseFile As String = SavedBook("base.xls", "基础", {{"a", 1}})
        Dim appendFile As String = SavedBook("append.xls", "追加", {{"b", 2}, {"c", 3}})

        ' An empty string means success, and failures come back as message text.
        Assert.Equal("", New clsTExcel().AppendSheetFromFile(baseFile, appendFile))

        Dim excel As New clsTExcel
        ' Opened with no application passed in, the first sheet of the base book is still 基础.
        Dim first As Excel.Worksheet = excel.OpenSheetFromFile(Nothing, baseFile, 1)
        Assert.Equal("基础", first.Name)
        Dim sheets As Excel.Sheets = excel.Workbook.Worksheets
        ' The copied sheet is now the last sheet.
        Assert.Equal("追加", sheets(sheets.Count).Name)
        ' B2 holds 3 from the second row of the copied data, so the cells came across and not just
        ' the name.
        Assert.Equal("3", excel.GetSheetCellValue(sheets(sheets.Count), "B2"))
        ' The appended file itself is left as it was.
        Assert.Equal(3, New clsTExcel().OpenSheetFromFile(Nothing, appendFile, 1).Application.ActiveWorkbook.Worksheets.Count)
    End Sub

    <Fact>
    Public Sub AppendSheetFromFileByNumberDropsTempAndTrimsReportNames()
        Dim excel As New clsTExcel
        Dim sheet As Excel.Worksheet = excel.BuildSheet(excel.CreateNewSheet(), "基础", {{"a"}}, 1, 1)
        ' Sheet 2 is renamed temp so the numbered overload can be seen removing it.
        excel.Workbook.Worksheets(2).Name = "temp"
        Dim baseFile As String = Path.Combine(_folder, "base.xls")
        excel.Workbook.SaveAs(baseFile)
        ' The sheet name starts with 报表, which the copy loses.
        Dim appendFile As String = SavedBook("append.xls", "报表销售", {{"m"}})

        ' The third argument 1 picks the first sheet of the appended book.
        Assert.Equal("", New clsTExcel().AppendSheetFromFile(baseFile, appendFile, 1))

        Dim reopened As New clsTExcel
        reopened.OpenSheetFromFile(Nothing, baseFile, 1)
        ' The names are collected in sheet order to show temp gone, Sheet3 kept and the copy at
        ' the end.
        Dim names As New List(Of String)
        For Each s As Excel.Worksheet In reopened.Workbook.Worksheets
            names.Add(s.Name)
        Next
        ' The copy goes behind the last sheet; the prefix 报表 of its name goes.
        Assert.Equal({"基础", "Sheet3", "销售"}, names.ToArray())
    End Sub

    <Fact>
    Public Sub ClearDataAndClearColumnDataEmptyTheCells()
        Dim excel As New clsTExcel
        ' A 2 by 3 block of numbers starting at A1.
        Dim sheet As Excel.Worksheet = excel.BuildSheet(excel.CreateNewSheet(), "数据", {{1, 2, 3}, {4, 5, 6}}, 1, 1)

        ' The cells are emptied; the message that follows comes from asking the cleared range for
        ' a query table it does not have.
        Assert.NotEqual("", excel.ClearData(sheet, "A1:B1"))
        ' A1 and B1 are emptied, while C1, outside the range, keeps 3.
        Assert.Null(excel.GetSheetCellValue(sheet, "A1"))
        Assert.Null(excel.GetSheetCellValue(sheet, "B1"))
        Assert.Equal("3", excel.GetSheetCellValue(sheet, "C1"))

        ' Whole columns B and C are emptied with no message, and column A keeps its 4.
        Assert.Equal("", excel.ClearColumnData(sheet, "B:C"))
        Assert.Equal("4", excel.GetSheetCellValue(sheet, "A2"))
        Assert.Null(excel.GetSheetCellValue(sheet, "B2"))
        Assert.Null(excel.GetSheetCellValue(sheet, "C1"))
    End Sub

    <Fact>
    Public Sub AddSheetAndDeleteSheets()
        Dim excel As New clsTExcel
        ' Two copies of the first sheet join the three sheets a new workbook starts with, giving
        ' five.
        Dim sheets() As Excel.Worksheet = excel.AddSheet(2)
        Assert.Equal(5, excel.Workbook.Worksheets.Count)
        ' The copies are named after Sheet1 with a running number.
        Assert.Equal({"Sheet1 (2)", "Sheet1 (3)"}, sheets.Select(Function(s) s.Name).ToArray())
        ' The copies go; the first sheet stays.
        excel.DeleteSheets(sheets)
        ' Back to three sheets, with Sheet1 still first.
        Assert.Equal(3, excel.Workbook.Worksheets.Count)
        Assert.Equal("Sheet1", excel.Workbook.Worksheets(1).Name)
    End Sub

    <Fact>
    Public Sub RefreshSheetFromWebPutsTheChosenTableIntoTheSheet()
        ' A page of the kind such queries read: GB2312, its charset named only in a meta tag.
        Dim page As String = "<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312""><title>行情</title></head><body>" &
            "<table id=""nav""><tr><td>首页</td><td>关于</td></tr></table>" &
            "<table border=1><tr><th>商品</th><th>价格</th><th>备注</th></tr>" &
            "<tr><td>苹果</td><td> 3.50 </td><td>A&amp;B</td></tr>" &
            "<tr><td colspan=2>合计</td><td>1,200</td></tr></table></body></html>"
        ' A local server that answers one request with the page as GB2312 bytes. The Content-Type
        ' header carries no charset, so the query has to take it from the meta tag.
        Dim listener As New HttpListener
        ' Asks the OS for a port that is free at the moment of the probe.
        Dim port As Integer = FreePort()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        ' A background thread answers the single request. Exceptions are caught so that a stopped
        ' listener or failed write does not fault the thread.
        Dim server As New Thread(
            Sub()
                Try
                    Dim context As HttpListenerContext = listener.GetContext()
                    Dim body() As Byte = Encoding.GetEncoding("gb2312").GetBytes(page)
                    context.Response.ContentType = "text/html"
                    ' The length is set before writing, so the body goes out with a Content-Length
                    ' header.
                    context.Response.ContentLength64 = body.Length
                    context.Response.OutputStream.Write(body, 0, body.Length)
                    context.Response.Close()
                Catch ex As Exception
                End Try
            End Sub) With {.IsBackground = True}
        server.Start()
        Try
            Dim excel As New clsTExcel
            Dim sheet As Excel.Worksheet = excel.CreateNewSheet()
            ' The page has two tables, and the cells below come from the second, the price table,
            ' not the navigation one.
            Assert.Equal("", excel.RefreshSheetFromWeb(sheet, "http://127.0.0.1:" & port & "/price.htm", "price", "2", False))

            Assert.Equal("商品", excel.GetSheetCellValue(sheet, "A1"))
            Assert.Equal("备注", excel.GetSheetCellValue(sheet, "C1"))
            Assert.Equal("苹果", excel.GetSheetCellValue(sheet, "A2"))
            ' Numbers are parsed: the spaces are trimmed and 3.50 becomes 3.5.
            Assert.Equal("3.5", excel.GetSheetCellValue(sheet, "B2"))
            ' HTML entities are decoded.
            Assert.Equal("A&B", excel.GetSheetCellValue(sheet, "C2"))
            Assert.Equal("合计", excel.GetSheetCellValue(sheet, "A3"))
            ' The colspan=2 cell fills A3 and leaves B3 empty.
            Assert.Null(excel.GetSheetCellValue(sheet, "B3"))
            ' The thousands separator is dropped, so 1,200 reads as 1200.
            Assert.Equal("1200", excel.GetSheetCellValue(sheet, "C3"))
            ' Nothing lies below the three table rows.
            Assert.Null(excel.GetSheetCellValue(sheet, "A4"))

            ' Now the selection has the query table, so ClearData clears and deletes it without a message.
            Assert.Equal("", excel.ClearData(sheet, "A1:C3"))
            Assert.Null(excel.GetSheetCellValue(sheet, "A2"))
            ' The query table is deleted along with its cells.
            Assert.Equal(0, sheet.QueryTables.Count)
        Finally
            ' The listener is stopped first so that a GetContext still waiting ends, then the
            ' thread gets up to five seconds to finish.
            listener.Stop()
            server.Join(5000)
        End Try
    End Sub

    <Fact>
    Public Sub GetBetweenSqlTurnsTruncIntoAWholeDay()
        Dim excel As New clsTExcel
        ' trunc(column) = 'day' becomes a BETWEEN from the day's first second to its last. The
        ' column is upper-cased and the outer spaces and brackets are dropped.
        Assert.Equal("(SALE_DATE between '2024-01-05 00:00:00' and '2024-01-05 23:59:59')",
                     excel.GetBetweenSql(" (trunc(sale_date) = '2024-01-05') "))
        ' Text without trunc comes back unchanged.
        Assert.Equal("sale_date = '2024-01-05'", excel.GetBetweenSql("sale_date = '2024-01-05'"))
        ' trunc with no value after = also comes back as given.
        Assert.Equal("trunc(d) =", excel.GetBetweenSql("trunc(d) ="))
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the OS choose a free port. The probe is stopped at once so the
    ''' HttpListener can take that port.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function
End Class
