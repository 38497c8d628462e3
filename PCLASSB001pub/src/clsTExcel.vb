Option Strict Off
Imports System.Configuration.ConfigurationSettings
Imports Microsoft.Office.Interop

''' <summary>
''' Wraps one Excel Interop session whose shared ExcelApp and Workbook fields are filled by
''' CheckExcelRun and the open and append methods, and then read by most other methods. A typical
''' flow gets a worksheet from CreateNewSheet or OpenSheetFromFile. It then fills the sheet with
''' BuildSheet or RefreshSheetFromWeb, and reads it back with GetSheetCellValue or GetColumnHasData.
''' The Append methods copy sheets between files and save the target. dStartTime is stamped when a
''' sheet is created or opened, and DisposeExcel compares the start times of Excel processes against
''' it. GetBetweenSql is separate string handling that turns a TRUNC date condition into a whole-day
''' BETWEEN range.
''' </summary>
Public Class clsTExcel

    ''' <summary>
    ''' Points at the workbook last opened or attached, and each open or append call overwrites it;
    ''' after the file-based Append calls it refers to a workbook that is already closed.
    ''' </summary>
    Public Workbook As Excel.Workbook
    ''' <summary>
    ''' Set by CheckExcelRun, IsExcelRunning, CloseWorkBook and the three-argument
    ''' AppendSheetFromFile; the two-argument AppendSheetFromSheet reads it without setting it
    ''' first.
    ''' </summary>
    Public ExcelApp As Excel.Application
    ''' <summary>
    ''' Set to Now by CreateNewSheet and OpenSheetFromFile only, so before either runs DisposeExcel
    ''' compares against Date's default value.
    ''' </summary>
    Public dStartTime As Date
    Public bVisible As Boolean


    '套装excel
    Public Function CheckExcelRun() As Excel.Application
        ' IsExcelRunning already stores the running instance in ExcelApp on success, and this line
        ' attaches to that same instance again.
        If IsExcelRunning() = True Then
            ExcelApp = GetObject(, "Excel.Application")
        Else
            ExcelApp = New Excel.Application
        End If
        CheckExcelRun = ExcelApp
    End Function

    Public Function CreateNewSheet() As Excel.Worksheet
        Call CheckExcelRun()
        ' Records the start time that DisposeExcel later measures Excel process start times
        ' against.
        dStartTime = Now()
        Try
            ' Suppresses Excel's dialogs so that later saves and closes in this session don't stop
            ' on a prompt.
            ExcelApp.DisplayAlerts = False
            ' Reuses the first open workbook instead of adding one, so repeated calls return the
            ' same first sheet.
            If ExcelApp.Workbooks.Count > 0 Then '看看有没有
                Workbook = ExcelApp.Workbooks(1)
            Else
                Workbook = ExcelApp.Workbooks.Add
            End If
            Dim NewSheet As Excel.Worksheet '创建SHEET对象
            ' Returns the existing first worksheet of that workbook, which is not a newly added
            ' sheet.
            NewSheet = Workbook.Worksheets(1)

            Console.WriteLine("SHEET生成成功")
            CreateNewSheet = NewSheet
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("生成SHEET出错:" + ex.Message)
            ' On any COM failure the caller gets Nothing, and AddSheet checks for that.
            CreateNewSheet = Nothing
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Opens strFile into the shared Workbook and returns its sheet at the 1-based index iSheet; on
    ''' failure it returns the DataSheetIn passed in, so the caller's own sheet or Nothing comes
    ''' back.
    ''' </summary>
    Public Function OpenSheetFromFile(ByVal DataSheetIn As Excel.Worksheet, ByVal strFile As String, ByVal iSheet As Integer) As Excel.Worksheet
        Call CheckExcelRun()
        dStartTime = Now()
        Try
            ExcelApp.DisplayAlerts = False
            '固定成testday.xls，testday表
            Workbook = ExcelApp.Workbooks.Open(strFile)


            DataSheetIn = Workbook.Worksheets(iSheet)
            OpenSheetFromFile = DataSheetIn
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("从文件生成SHEET出错:" + ex.Message)
            OpenSheetFromFile = DataSheetIn
        Finally
        End Try
    End Function

    '将SHEET合并入指定EXCEL文件
    Public Function AppendSheetFromSheet(ByVal strBaseFile As String, ByVal sheetIn As Excel.Worksheet) As String
        Call CheckExcelRun()
        Workbook = ExcelApp.Workbooks.Open(strBaseFile)
        ' Copy with only the After argument places the copy behind the base file's last sheet, and
        ' the file is then saved in place and closed.
        sheetIn.Copy(, Workbook.Worksheets(Workbook.Worksheets.Count))
        Workbook.Save()
        Workbook.Close()

    End Function

    '将SHEET合并入当前EXCEL文件
    Public Function AppendSheetFromSheet(ByVal sheetIn As Excel.Worksheet) As Integer

        ' This local variable hides the field and takes the first workbook of the current
        ' instance, so ExcelApp must already be set by an earlier call.
        Dim Workbook As Excel.Workbook = ExcelApp.Workbooks(1)
        sheetIn.Copy(, Workbook.Worksheets(Workbook.Worksheets.Count))
        ' The count includes the appended copy, so a workbook with 3 sheets returns 4.
        Return Workbook.Worksheets.Count

    End Function


    'APPEND指定文件的SHEET之一至指定文件的末尾
    Public Function AppendSheetFromFile(ByVal strBaseFile As String, ByVal strAppendFile As String) As String
        Call CheckExcelRun()
        Try
            Workbook = ExcelApp.Workbooks.Open(strBaseFile)
            ' Both files are open in the same instance while the sheet is copied from one workbook
            ' into the other.
            Dim WorkbookTemp As Excel.Workbook = ExcelApp.Workbooks.Open(strAppendFile)
            Dim sheet As Excel.Worksheet = WorkbookTemp.Worksheets.Item(1)
            sheet.Copy(, Workbook.Worksheets(Workbook.Worksheets.Count))
            ' Closes the source without saving, so the appended file is left unchanged on disk.
            WorkbookTemp.Close(False)
            Workbook.Save()
            Workbook.Close()
            ' An empty string means success; otherwise the exception message is returned, and any
            ' workbooks opened before the failure stay open.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Public Function AppendSheetFromFile(ByVal strBaseFile As String, ByVal strAppendFile As String, ByVal iSheetNum As Integer) As String
        ' Always starts a new Excel instance, unlike the two-argument overload, and this method
        ' never quits it.
        ExcelApp = New Excel.Application
        Try
            Workbook = ExcelApp.Workbooks.Open(strBaseFile)
            ' Counted before the copy, so the copy lands after the base file's original last
            ' sheet.
            Dim iSheetCount As Integer = Workbook.Worksheets.Count
            Dim WorkbookTemp As Excel.Workbook = ExcelApp.Workbooks.Open(strAppendFile)
            Dim sheet As Excel.Worksheet
            ' A sheet number of 0 or less, or above the source's sheet count, falls back to sheet
            ' 1; for example, 5 with a 3-sheet source copies sheet 1.
            If iSheetNum > 0 And iSheetNum <= WorkbookTemp.Worksheets.Count Then
                sheet = WorkbookTemp.Worksheets.Item(iSheetNum)
            Else
                sheet = WorkbookTemp.Worksheets.Item(1)
            End If
            sheet.Copy(, Workbook.Worksheets(iSheetCount))
            Dim sheet1 As Excel.Worksheet

            ' Walks every sheet in the base workbook, including the copy just added.
            For Each sheet1 In Workbook.Worksheets
                '===============================================
                If sheet1.Name.ToUpper = "TEMP" Then
                    sheet1.Delete()
                    Continue For
                End If
                ' For names starting with 报表, that prefix is removed.
                If sheet1.Name.StartsWith("报表") Then
                    sheet1.Name = sheet1.Name.Remove(0, 2)
                End If
            Next


            WorkbookTemp.Close(False)
            Workbook.Save()
            Workbook.Close()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    '只关闭dStartTime前后一秒内启动的，不误杀单独手工打开的
    Public Function DisposeExcel() As Integer
        ' Collects every process named EXCEL, whether or not this class started it.
        Dim proc() As Process = Process.GetProcessesByName("EXCEL")
        If proc.Length < 1 Then Return 0
        Dim c As Integer = 0
        Dim pp As Process
        Dim ts As TimeSpan
        Dim secs As Integer
        Try
            For Each pp In proc
                ' Number of seconds from the process's start to dStartTime, negative for processes
                ' started after it.
                secs = DateDiff(DateInterval.Second, pp.StartTime, dStartTime)
                ts = pp.StartTime.Subtract(dStartTime)
                If secs < 1 And ts.TotalMilliseconds < 1000 Then
                    pp.Kill()
                    Console.WriteLine("EXCEL进程已关闭:" + pp.Handle.ToString)
                    c += 1
                End If
            Next
            ' Returns how many processes were killed, or -1 if a kill or property read throws
            ' partway; processes killed before the error stay killed.
            Return c
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '写文件
    Public Function BuildSheet(ByVal sheetIn As Excel.Worksheet, ByVal strSheetName As String, ByVal DataArrIn As Object, ByVal iStartRow As Integer, ByVal iStartCol As Integer) As Excel.Worksheet
        Dim iRows As Integer
        Dim iColumns As Integer
        ' DataArrIn must be a two-dimensional array, and UBound gives the highest index in each
        ' dimension.
        iRows = UBound(DataArrIn) ' 表格里面的行数量，即多少条数据
        iColumns = UBound(DataArrIn, 2) '表格里的列数量，即每行儿多少数据
        ' The range spans UBound+1 rows and columns, matching a zero-based array; for example, a
        ' (9,2) array written from cell (2,1) fills rows 2–11 and columns 1–3.
        sheetIn.Range(sheetIn.Cells(iStartRow, iStartCol), sheetIn.Cells(iStartRow + iRows, iStartCol + iColumns)).Value = DataArrIn
        ' The rename throws if another sheet in the workbook already has this name, and the
        ' exception is not caught here.
        sheetIn.Name = strSheetName
        BuildSheet = sheetIn
    End Function
    Public Function BuildSheetFmt() As Integer

    End Function

    Public Function IsExcelRunning() As Boolean
        '判断excel进程是否正在运行，如运行则获取EXCELAPP对象
        Dim bExcel As Boolean = True
        ' Turns GetObject's failure when no instance is running into an Err code instead of an
        ' exception.
        On Error Resume Next
        ExcelApp = GetObject(, "Excel.Application")
        If Err.Number <> 0 Then bExcel = False
        Err.Clear()
        IsExcelRunning = bExcel
    End Function

    ''' <summary>
    ''' Example: "trunc(col) = 'd'" is upper-cased and trimmed, and becomes "(COL between 'D
    ''' 00:00:00' and 'D 23:59:59')"; text without TRUNC comes back unchanged.
    ''' </summary>
    Public Function GetBetweenSql(ByVal strSql As String) As String
        Dim strTrim As String = "() '"
        Dim strSqlUpper As String = strSql.ToUpper.Trim
        ' Strips outer parentheses, spaces and single quotes from both ends before the positions
        ' below are searched.
        strSqlUpper = strSqlUpper.Trim(strTrim.ToCharArray)
        If strSqlUpper.IndexOf("TRUNC") >= 0 Then

            '处理trunc sql
            Dim iDateStart, iDateEnd As Integer
            Dim sKey, sDate As String

            iDateStart = strSqlUpper.IndexOf("(") + 1
            iDateEnd = strSqlUpper.IndexOf(")")
            ' The column key is the text between the first "(" and the first ")".
            sKey = strSqlUpper.Substring(iDateStart, iDateEnd - iDateStart)

            iDateStart = strSqlUpper.IndexOf("=") + 1
            iDateEnd = strSqlUpper.Length
            ' If nothing follows the "=", the original text is returned unchanged.
            If iDateEnd > iDateStart Then
                sDate = strSqlUpper.Substring(iDateStart, iDateEnd - iDateStart).Trim(strTrim.ToCharArray)
                Return "(" + sKey + " between '" + sDate + " 00:00:00' and '" + sDate + " 23:59:59')"
            Else
                Return strSql
            End If

        Else
            Return strSql
        End If
    End Function

    Public Function ClearData(ByVal DataSheetIn As Excel.Worksheet, ByVal strRange As String) As String
        '在调用前，要建立返回SHEET
        Dim rgCur As Excel.Range
        Try
            DataSheetIn.Application.DisplayAlerts = False
            DataSheetIn.Activate()
            rgCur = DataSheetIn.Range(strRange)
            rgCur.Select()
            ' ClearContents empties the values but leaves the formatting.
            ExcelApp.Selection.ClearContents()

            ' Deletes the query table behind the selection; if this throws, the error message is
            ' returned even though the contents were already cleared.
            ExcelApp.Selection.QueryTable.Delete()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    Public Function ClearColumnData(ByVal DataSheetIn As Excel.Worksheet, ByVal strColumns As String) As String
        '在调用前，要建立返回SHEET
        Try

            DataSheetIn.Application.DisplayAlerts = False
            DataSheetIn.Activate()
            ' strColumns is a column reference in A1 style, such as "A:C".
            DataSheetIn.Columns(strColumns).Select()
            ExcelApp.Selection.ClearContents()
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reads rows downward from iStartRow, joins cells iStartCol..iEndCol with commas, and stops at
    ''' the first row whose cells are all empty or blank.
    ''' </summary>
    Public Function GetColumnHasData(ByVal DataSheetIn As Excel.Worksheet, ByVal iStartRow As Integer, ByVal iStartCol As Integer, ByVal iEndCol As Integer) As Hashtable
        Dim hs As New Hashtable
        Try
            Dim iCol As Integer
            Dim iRow As Integer
            Dim strRowValue As String

            DataSheetIn.Application.DisplayAlerts = False
            DataSheetIn.Activate()
            iRow = iStartRow
            For iCol = iStartCol To iEndCol
                strRowValue = strRowValue & DataSheetIn.Cells(iRow, iCol).value & ","
            Next
            While strRowValue.Replace(",", "").Trim <> ""
                ' Keys run 0, 1, 2 in reading order, and all trailing commas are trimmed, so
                ' "a,b,," is stored as "a,b".
                hs.Add(hs.Count, strRowValue.TrimEnd(","))
                iRow += 1
                strRowValue = ""
                For iCol = iStartCol To iEndCol
                    strRowValue = strRowValue & DataSheetIn.Cells(iRow, iCol).value & ","
                Next
            End While

        Catch ex As Exception

        End Try
        ' Any error stops the reading, and the rows collected so far are returned.
        GetColumnHasData = hs
    End Function


    Public Function RefreshSheetFromWeb(ByVal DataSheetIn As Excel.Worksheet, ByVal strUrl As String, ByVal strName As String, ByVal WebTablesNum As String) As String
        ' Runs the full overload with bRefresh True, then waits one more second.
        RefreshSheetFromWeb(DataSheetIn, strUrl, strName, WebTablesNum, True)
        Threading.Thread.Sleep(1000)
    End Function
    Public Function RefreshSheetFromWeb(ByVal DataSheetIn As Excel.Worksheet, ByVal strUrl As String, ByVal strName As String, ByVal WebTablesNum As String, ByVal bRefresh As Boolean) As String
        '在调用前，要建立返回SHEET
        '临时加入以下内容
        Try
            DataSheetIn.Application.DisplayAlerts = False
            DataSheetIn.Activate()
            Try
                DataSheetIn.Range("A1").Select()
            Catch ex As Exception

            End Try
            Dim qt As Excel.QueryTable
            ' The "URL;" prefix makes this a web query whose results are written from A1.
            qt = DataSheetIn.QueryTables.Add("URL;" + strUrl, DataSheetIn.Range("A1"))
            qt.Name = strName
            qt.FieldNames = True
            qt.RowNumbers = False
            qt.FillAdjacentFormulas = False
            qt.PreserveFormatting = True
            qt.RefreshOnFileOpen = True
            ' bRefresh sets both background mode and the Refresh argument, so with True the call
            ' can return before the data arrive, and only the sleeps give the refresh time.
            qt.BackgroundQuery = bRefresh
            qt.RefreshStyle = Microsoft.Office.Interop.Excel.XlCellInsertionMode.xlOverwriteCells
            qt.SavePassword = False
            ' Imported data isn't saved with the workbook; RefreshOnFileOpen fetches it again when
            ' the file is opened.
            qt.SaveData = False
            qt.AdjustColumnWidth = False
            qt.RefreshPeriod = 0
            qt.WebSelectionType = Microsoft.Office.Interop.Excel.XlWebSelectionType.xlSpecifiedTables
            qt.WebFormatting = Microsoft.Office.Interop.Excel.XlWebFormatting.xlWebFormattingNone
            ' Only the tables listed in WebTablesNum are imported, for example "1,3".
            qt.WebTables = WebTablesNum
            qt.WebPreFormattedTextToColumns = True
            qt.WebConsecutiveDelimitersAsOne = False
            qt.WebSingleBlockTextImport = False
            qt.WebDisableDateRecognition = False
            qt.WebDisableRedirections = False
            qt.Refresh(bRefresh)
            qt = Nothing

            Threading.Thread.Sleep(1000)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function GetSheetCellValue(ByVal DataSheetIn As Excel.Worksheet, ByVal strCell As String) As String
        Try
            ' A bad address or a failed conversion to String returns an empty string.
            Return DataSheetIn.Range(strCell).Value
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Function CloseWorkBook(ByVal strBookName As String) As String
        Try
            ' If no Excel instance is running, GetObject throws and the method does nothing.
            ExcelApp = GetObject(, "Excel.Application")
            Dim WorkbookTemp As Excel.Workbook
            WorkbookTemp = ExcelApp.ActiveWorkbook
            If Not IsNothing(WorkbookTemp) Then
                ' Only the active workbook is checked, and the name match ignores case; a match is
                ' closed without saving.
                If WorkbookTemp.Name.ToUpper() = strBookName.ToUpper Then
                    WorkbookTemp.Close(False)
                End If
            Else

            End If
        Catch ex As Exception

        End Try
    End Function

    Public Function AddSheet(ByVal iNum As Integer) As Excel.Worksheet()
        Dim i As Integer
        ' Holds iNum elements, indexed 0 to iNum-1.
        Dim shts(iNum - 1) As Excel.Worksheet
        Dim sht As Excel.Worksheet
        sht = CreateNewSheet()
        ' If CreateNewSheet failed, the returned array holds only Nothing.
        If Not IsNothing(sht) Then
            shts(0) = sht
            For i = 0 To iNum - 1
                ' Copy with the Before argument puts one new sheet in front of sht on each pass,
                ' adding iNum sheets in all.
                sht.Copy(sht)
                shts(i) = Workbook.Worksheets(i + 1)
            Next
        End If
        AddSheet = shts
    End Function

    ''' <summary>
    ''' Deletes each sheet that is not Nothing; a failed delete is logged and the loop moves on to
    ''' the rest.
    ''' </summary>
    Public Function DeleteSheets(ByVal SheetsIn As Excel.Worksheet()) As Object
        Dim i As Integer
        For i = 0 To SheetsIn.Length - 1
            If Not IsNothing(SheetsIn(i)) Then
                Try
                    SheetsIn(i).Delete()
                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine(ex.Message)
                    Console.WriteLine(ex.Message)
                End Try
            End If
        Next
    End Function


End Class
