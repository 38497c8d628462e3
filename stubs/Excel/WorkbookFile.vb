' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the file a
' workbook is saved as. It is the stand-in's own plain XML, not Excel's format:
'   <workbook format="excel-stand-in">
'     <sheet name="Sheet1"><cell row="1" column="2" type="Double">12.5</cell>...</sheet>...
'   </workbook>
Imports System.Globalization
Imports System.Xml

Friend Module WorkbookFile
    Private Const FormatName As String = "excel-stand-in"

    ''' <summary>
    ''' Only the sheet names, their order and each stored cell value with its type are written.
    ''' Formatting, query tables and everything else Excel keeps in a workbook file are left out,
    ''' and the file is this XML rather than an .xls that Excel could open.
    ''' </summary>
    Sub Save(ByVal book As Workbook, ByVal fileName As String)
        Dim settings As New XmlWriterSettings With {.Indent = True, .NewLineHandling = NewLineHandling.Entitize}
        Using writer As XmlWriter = XmlWriter.Create(fileName, settings)
            writer.WriteStartElement("workbook")
            writer.WriteAttributeString("format", FormatName)
            For Each sheet As Worksheet In book.Worksheets
                writer.WriteStartElement("sheet")
                writer.WriteAttributeString("name", sheet.Name)
                For Each cell In sheet.Store.OrderBy(Function(c) c.Key)
                    writer.WriteStartElement("cell")
                    writer.WriteAttributeString("row", CStr(cell.Key >> 16))
                    writer.WriteAttributeString("column", CStr(cell.Key And &HFFFF))
                    Dim v As Object = cell.Value
                    writer.WriteAttributeString("type", Type.GetTypeCode(v.GetType()).ToString())
                    If TypeOf v Is Double Then
                        writer.WriteString(DirectCast(v, Double).ToString("R", CultureInfo.InvariantCulture))
                    ElseIf TypeOf v Is Date Then
                        writer.WriteString(DirectCast(v, Date).ToString("o", CultureInfo.InvariantCulture))
                    Else
                        writer.WriteString(Convert.ToString(v, CultureInfo.InvariantCulture))
                    End If
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
        End Using
    End Sub

    Sub Load(ByVal book As Workbook, ByVal fileName As String)
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        Try
            doc.Load(fileName)
        Catch ex As XmlException
            Throw New FormatException("'" & fileName & "' is not a workbook saved by this stand-in.", ex)
        End Try
        Dim root As XmlElement = doc.DocumentElement
        If root.Name <> "workbook" OrElse root.GetAttribute("format") <> FormatName Then
            Throw New FormatException("'" & fileName & "' is not a workbook saved by this stand-in.")
        End If
        For Each sheetNode As XmlElement In root.SelectNodes("sheet")
            Dim sheet As New Worksheet(book, sheetNode.GetAttribute("name"))
            For Each cellNode As XmlElement In sheetNode.SelectNodes("cell")
                Dim text As String = cellNode.InnerText
                Dim v As Object
                Select Case cellNode.GetAttribute("type")
                    Case "Double" : v = Double.Parse(text, CultureInfo.InvariantCulture)
                    Case "DateTime" : v = Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                    Case "Boolean" : v = Boolean.Parse(text)
                    Case Else : v = text
                End Select
                sheet.Store(Worksheet.CellKey(CInt(cellNode.GetAttribute("row")), CInt(cellNode.GetAttribute("column")))) = v
            Next
            book.Worksheets.Insert(book.Worksheets.Count, sheet)
        Next
        If book.Worksheets.Count = 0 Then Throw New FormatException("'" & fileName & "' holds no sheet.")
    End Sub
End Module
