' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the tables of an
' HTML page as a web query sees them.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' One &lt;table&gt; of a page: its id (or name) and its rows of cell texts, laid out on a grid so a
''' colspan or rowspan leaves the cells it covers empty (Nothing). Tables are numbered in the order
''' their start tags come in the page, nested ones included; a nested table's text belongs to it
''' alone, not to the outer cell.
''' </summary>
Friend Class HtmlTable

    Public Id As String
    Public ReadOnly Rows As New List(Of List(Of String))

    Private ReadOnly _covered As New HashSet(Of Long)
    Private _row As Integer = -1
    Private _column As Integer
    Private _cell As StringBuilder

    Private Shared ReadOnly Tag As New Regex("<(/?)([A-Za-z][A-Za-z0-9]*)([^>]*)>", RegexOptions.Singleline)
    Private Shared ReadOnly Attribute As New Regex("([A-Za-z\-]+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.Singleline)

    Public Shared Function ReadAll(ByVal html As String) As List(Of HtmlTable)
        html = Regex.Replace(html, "<!--.*?-->", "", RegexOptions.Singleline)
        html = Regex.Replace(html, "<(script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        Dim all As New List(Of HtmlTable)
        Dim open As New Stack(Of HtmlTable)
        Dim at As Integer = 0
        For Each m As Match In Tag.Matches(html)
            If open.Count > 0 Then open.Peek().AddText(html.Substring(at, m.Index - at))
            at = m.Index + m.Length
            Dim closing As Boolean = m.Groups(1).Value = "/"
            Dim attributes As String = m.Groups(3).Value
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "table"
                    If closing Then
                        If open.Count > 0 Then open.Pop().EndCell()
                    Else
                        Dim table As New HtmlTable With {.Id = If(AttributeOf(attributes, "id"), AttributeOf(attributes, "name"))}
                        all.Add(table)
                        open.Push(table)
                    End If
                Case "tr"
                    If open.Count > 0 Then
                        open.Peek().EndCell()
                        If Not closing Then open.Peek().StartRow()
                    End If
                Case "td", "th"
                    If open.Count > 0 Then
                        open.Peek().EndCell()
                        If Not closing Then open.Peek().StartCell(Span(AttributeOf(attributes, "colspan")), Span(AttributeOf(attributes, "rowspan")))
                    End If
                Case "br"
                    If open.Count > 0 Then open.Peek().AddText(vbLf)
            End Select
        Next
        Return all
    End Function

    Private Shared Function AttributeOf(ByVal attributes As String, ByVal name As String) As String
        For Each m As Match In Attribute.Matches(attributes)
            If String.Equals(m.Groups(1).Value, name, StringComparison.OrdinalIgnoreCase) Then
                Return WebUtility.HtmlDecode(m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value)
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function Span(ByVal text As String) As Integer
        Dim n As Integer
        Return If(Integer.TryParse(text, n) AndAlso n > 1, Math.Min(n, 1000), 1)
    End Function

    Private Sub StartRow()
        _row += 1
        _column = 0
        While Rows.Count <= _row
            Rows.Add(New List(Of String))
        End While
    End Sub

    Private Sub StartCell(ByVal colSpan As Integer, ByVal rowSpan As Integer)
        If _row < 0 Then StartRow()
        While _covered.Contains(CLng(_row) << 16 Or _column)
            _column += 1
        End While
        For r As Integer = 0 To rowSpan - 1
            For c As Integer = 0 To colSpan - 1
                _covered.Add(CLng(_row + r) << 16 Or (_column + c))
            Next
        Next
        _cell = New StringBuilder()
    End Sub

    Private Sub AddText(ByVal text As String)
        If _cell IsNot Nothing Then _cell.Append(text)
    End Sub

    ''' <summary>Puts the open cell's text, entities decoded and white space folded, at its place on the grid.</summary>
    Private Sub EndCell()
        If _cell Is Nothing Then Return
        Dim text As String = WebUtility.HtmlDecode(_cell.ToString()).Replace(ChrW(160), " "c)
        text = String.Join(vbLf, text.Split(ChrW(10)).Select(Function(line) Regex.Replace(line, "\s+", " ").Trim()))
        text = text.Trim(ChrW(10))
        Dim cells As List(Of String) = Rows(_row)
        While cells.Count <= _column
            cells.Add(Nothing)
        End While
        cells(_column) = If(text.Length = 0, Nothing, text)
        _column += 1
        _cell = Nothing
    End Sub
End Class
