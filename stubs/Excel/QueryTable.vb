' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a web query. Its
' Refresh fetches the page over HTTP and writes the cells of the chosen HTML tables into the sheet.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' What Refresh heeds: Connection, Destination, WebSelectionType and WebTables, and
''' WebDisableRedirections. The other properties are kept and have no effect: there is no
''' formatting, no row-number column, no insertion of cells (results always overwrite), and the
''' query is not saved with the workbook.
''' </summary>
Public Class QueryTable

    Private ReadOnly _sheet As Worksheet
    Private _resultRange As Range

    Friend Sub New(ByVal sheet As Worksheet, ByVal connection As Object, ByVal destination As Range, ByVal name As String)
        _sheet = sheet
        Me.Connection = connection
        Me.Destination = destination
        Me.Name = name
    End Sub

    Public Property Connection As Object
    Public ReadOnly Property Destination As Range
    Public Property Name As String
    Public Property FieldNames As Boolean = True
    Public Property RowNumbers As Boolean
    Public Property FillAdjacentFormulas As Boolean
    Public Property PreserveFormatting As Boolean = True
    Public Property RefreshOnFileOpen As Boolean
    Public Property BackgroundQuery As Boolean = True
    Public Property RefreshStyle As XlCellInsertionMode = XlCellInsertionMode.xlInsertDeleteCells
    Public Property SavePassword As Boolean
    Public Property SaveData As Boolean = True
    Public Property AdjustColumnWidth As Boolean = True
    Public Property RefreshPeriod As Integer
    Public Property WebSelectionType As XlWebSelectionType = XlWebSelectionType.xlAllTables
    Public Property WebFormatting As XlWebFormatting = XlWebFormatting.xlWebFormattingRTF
    ''' <summary>For xlSpecifiedTables: 1-based table numbers in page order, or quoted id/name attributes, comma-separated ("1,3").</summary>
    Public Property WebTables As String
    Public Property WebPreFormattedTextToColumns As Boolean = True
    Public Property WebConsecutiveDelimitersAsOne As Boolean = True
    Public Property WebSingleBlockTextImport As Boolean
    Public Property WebDisableDateRecognition As Boolean
    Public Property WebDisableRedirections As Boolean

    ''' <summary>The cells the last Refresh wrote, Nothing before one.</summary>
    Public ReadOnly Property ResultRange As Range
        Get
            Return _resultRange
        End Get
    End Property

    ''' <summary>
    ''' Fetches the page and writes the chosen tables from Destination down, a blank row between
    ''' two tables, after emptying what the previous refresh wrote. It always finishes before it
    ''' returns, whatever BackgroundQuery says. Throws when the page cannot be fetched or has none
    ''' of the chosen tables.
    ''' </summary>
    Public Function Refresh(Optional ByVal BackgroundQuery As Object = Nothing) As Boolean
        Dim text As String = CStr(Connection)
        If Not text.StartsWith("URL;", StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException("Only web queries (""URL;..."") are run here, not '" & text & "'.")
        End If
        Dim tables As List(Of HtmlTable) = HtmlTable.ReadAll(Fetch(text.Substring(4).Trim()))
        Dim chosen As New List(Of HtmlTable)
        If WebSelectionType = XlWebSelectionType.xlSpecifiedTables Then
            For Each item In If(WebTables, "").Split(","c)
                Dim key As String = item.Trim().Trim(""""c, "'"c)
                Dim number As Integer
                If Integer.TryParse(key, number) Then
                    If number >= 1 AndAlso number <= tables.Count Then chosen.Add(tables(number - 1))
                ElseIf key.Length > 0 Then
                    chosen.AddRange(tables.Where(Function(t) String.Equals(t.Id, key, StringComparison.OrdinalIgnoreCase)))
                End If
            Next
        Else
            chosen.AddRange(tables)
        End If
        If chosen.Count = 0 Then Throw New InvalidOperationException("The web query returned no data: the page has none of the tables asked for.")

        If _resultRange IsNot Nothing Then _resultRange.ClearContents()
        Dim row As Integer = Destination.Row1, firstColumn As Integer = Destination.Column1
        Dim lastRow As Integer = row, lastColumn As Integer = firstColumn
        For Each table In chosen
            If row > Destination.Row1 Then row += 1
            For Each cells In table.Rows
                For j As Integer = 0 To cells.Count - 1
                    If cells(j) IsNot Nothing AndAlso firstColumn + j <= Worksheet.MaxColumns Then
                        Destination.SetCell(row, firstColumn + j, cells(j))
                        lastColumn = Math.Max(lastColumn, firstColumn + j)
                    End If
                Next
                lastRow = row
                row += 1
            Next
        Next
        _resultRange = New Range(_sheet, Destination.Row1, firstColumn, Math.Max(lastRow, Destination.Row1), lastColumn)
        Return True
    End Function

    ''' <summary>Removes the query from the sheet; the cells it wrote stay.</summary>
    Public Sub Delete()
        _sheet.QueryTables.Remove(Me)
    End Sub

    ''' <summary>GET of the page, decoded by the charset of the reply's Content-Type or of its meta tag, else UTF-8.</summary>
    Private Function Fetch(ByVal url As String) As String
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.AllowAutoRedirect = Not WebDisableRedirections
        request.Timeout = 60000
        Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            Using body As Stream = response.GetResponseStream(), buffer As New MemoryStream()
                body.CopyTo(buffer)
                Dim bytes() As Byte = buffer.ToArray()
                Dim pattern As New Regex("charset\s*=\s*[""']?([A-Za-z0-9_\-:.]+)", RegexOptions.IgnoreCase)
                Dim m As Match = pattern.Match(If(response.ContentType, ""))
                If Not m.Success Then m = pattern.Match(Encoding.ASCII.GetString(bytes, 0, Math.Min(bytes.Length, 4096)))
                Dim decoder As Encoding = Encoding.UTF8
                If m.Success Then
                    Try
                        decoder = Encoding.GetEncoding(m.Groups(1).Value)
                    Catch ex As ArgumentException
                    End Try
                End If
                Return decoder.GetString(bytes)
            End Using
        End Using
    End Function
End Class
