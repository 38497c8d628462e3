' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a rectangle of
' cells on a worksheet, with A1-style addresses and the rule for what a cell holds.
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Class Range

    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly Row1, Column1, Row2, Column2 As Integer

    Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer)
        If row1 < 1 OrElse column1 < 1 OrElse row2 > Worksheet.MaxRows OrElse column2 > Worksheet.MaxColumns OrElse row1 > row2 OrElse column1 > column2 Then
            Throw New ArgumentException("The cells " & row1 & "," & column1 & " to " & row2 & "," & column2 & " are not a range on a sheet.")
        End If
        Me.Sheet = sheet
        Me.Row1 = row1
        Me.Column1 = column1
        Me.Row2 = row2
        Me.Column2 = column2
    End Sub

    Public ReadOnly Property Worksheet As Worksheet
        Get
            Return Sheet
        End Get
    End Property

    ''' <summary>
    ''' One cell: its value, Nothing when empty. Several cells: a 2-D array based at (1, 1).
    ''' Setting a 2-D array puts element (i, j) counted from its lower bounds into the cell i rows
    ''' and j columns from the top left; a 1-D array is a row repeated down the range; cells past the
    ''' array get "#N/A"; any other value goes into every cell. Numbers are kept as Double, text that
    ''' reads as a number becomes that number, and Nothing or "" empties a cell.
    ''' </summary>
    Public Property Value As Object
        Get
            If Row1 = Row2 AndAlso Column1 = Column2 Then Return CellAt(Row1, Column1)
            Dim result As Array = Array.CreateInstance(GetType(Object), {Row2 - Row1 + 1, Column2 - Column1 + 1}, {1, 1})
            For Each cell In Sheet.Store
                Dim row As Integer = CInt(cell.Key >> 16), column As Integer = CInt(cell.Key And &HFFFF)
                If Contains(row, column) Then result.SetValue(cell.Value, row - Row1 + 1, column - Column1 + 1)
            Next
            Return result
        End Get
        Set(ByVal value As Object)
            Dim values As Array = TryCast(value, Array)
            For row As Integer = Row1 To Row2
                For column As Integer = Column1 To Column2
                    Dim i As Integer = row - Row1, j As Integer = column - Column1
                    Dim v As Object = value
                    If values IsNot Nothing AndAlso values.Rank = 2 Then
                        v = If(i < values.GetLength(0) AndAlso j < values.GetLength(1), values.GetValue(values.GetLowerBound(0) + i, values.GetLowerBound(1) + j), "#N/A")
                    ElseIf values IsNot Nothing Then
                        v = If(j < values.Length, values.GetValue(values.GetLowerBound(0) + j), "#N/A")
                    End If
                    SetCell(row, column, v)
                Next
            Next
        End Set
    End Property

    ''' <summary>Empties the cells of the range.</summary>
    Public Sub ClearContents()
        For Each key In Sheet.Store.Keys.ToList()
            If Contains(CInt(key >> 16), CInt(key And &HFFFF)) Then Sheet.Store.Remove(key)
        Next
    End Sub

    ''' <summary>Makes this range the Application's Selection.</summary>
    Public Sub [Select]()
        Dim app As Application = Sheet.Application
        If app Is Nothing Then Throw New InvalidOperationException("The sheet is in no workbook.")
        app.SelectedRange = Me
    End Sub

    ''' <summary>The web query whose last results overlap this range; throws when there is none.</summary>
    Public ReadOnly Property QueryTable As QueryTable
        Get
            For Each qt As QueryTable In Sheet.QueryTables
                Dim r As Range = qt.ResultRange
                If r IsNot Nothing AndAlso r.Row1 <= Row2 AndAlso Row1 <= r.Row2 AndAlso r.Column1 <= Column2 AndAlso Column1 <= r.Column2 Then Return qt
            Next
            Throw New InvalidOperationException("No query table is in the range.")
        End Get
    End Property

    Friend Function Contains(ByVal row As Integer, ByVal column As Integer) As Boolean
        Return row >= Row1 AndAlso row <= Row2 AndAlso column >= Column1 AndAlso column <= Column2
    End Function

    Private Function CellAt(ByVal row As Integer, ByVal column As Integer) As Object
        Dim v As Object = Nothing
        Sheet.Store.TryGetValue(Worksheet.CellKey(row, column), v)
        Return v
    End Function

    Friend Sub SetCell(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
        Dim v As Object = CellValue.Normalize(value)
        If v Is Nothing Then Sheet.Store.Remove(Worksheet.CellKey(row, column)) Else Sheet.Store(Worksheet.CellKey(row, column)) = v
    End Sub
End Class

''' <summary>What a cell keeps of a value given to it.</summary>
Friend Module CellValue
    Private ReadOnly NumberText As New Regex("^[+-]?(\d{1,3}(,\d{3})+|\d+)?(\.\d+)?([eE][+-]?\d+)?$")

    Function Normalize(ByVal value As Object) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
        Select Case Type.GetTypeCode(value.GetType())
            Case TypeCode.String, TypeCode.Char
                Dim text As String = value.ToString()
                If text.Length = 0 Then Return Nothing
                Dim trimmed As String = text.Trim()
                If trimmed.Any(AddressOf Char.IsDigit) AndAlso NumberText.IsMatch(trimmed) Then
                    Return Double.Parse(trimmed.Replace(",", ""), NumberStyles.Float, CultureInfo.InvariantCulture)
                End If
                Return text
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
            Case TypeCode.Boolean, TypeCode.DateTime
                Return value
            Case Else
                Return value.ToString()
        End Select
    End Function
End Module

''' <summary>A1-style addresses.</summary>
Friend Module CellAddress
    Private ReadOnly Part As New Regex("^([A-Z]*)([0-9]*)$")

    ''' <summary>"A" is 1, "Z" 26, "AA" 27.</summary>
    Function ColumnNumber(ByVal letters As String) As Integer
        Dim n As Integer = 0
        For Each ch As Char In letters.Trim().Replace("$", "").ToUpperInvariant()
            If ch < "A"c OrElse ch > "Z"c Then Throw New ArgumentException("'" & letters & "' is not a column.")
            n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            If n > Worksheet.MaxColumns Then Throw New ArgumentException("'" & letters & "' is past the last column.")
        Next
        If n = 0 Then Throw New ArgumentException("'" & letters & "' is not a column.")
        Return n
    End Function

    ''' <summary>"B2", "$B$2", "A1:C3", "A:C" (whole columns), "2:4" (whole rows); a "Sheet!" prefix is ignored.</summary>
    Function Parse(ByVal sheet As Worksheet, ByVal address As String) As Range
        Dim text As String = address.Substring(address.LastIndexOf("!"c) + 1).Replace("$", "").Trim().ToUpperInvariant()
        Dim ends() As String = text.Split(":"c)
        If ends.Length > 2 Then Throw New ArgumentException("'" & address & "' is not an address.")
        Dim r(1), c(1) As Integer
        For i As Integer = 0 To 1
            Dim m As Match = Part.Match(ends(Math.Min(i, ends.Length - 1)).Trim())
            If Not m.Success OrElse m.Length = 0 Then Throw New ArgumentException("'" & address & "' is not an address.")
            Dim letters As String = m.Groups(1).Value, digits As String = m.Groups(2).Value
            c(i) = If(letters.Length = 0, If(i = 0, 1, Worksheet.MaxColumns), ColumnNumber(letters))
            r(i) = If(digits.Length = 0, If(i = 0, 1, Worksheet.MaxRows), CInt(digits))
        Next
        Return New Range(sheet, Math.Min(r(0), r(1)), Math.Min(c(0), c(1)), Math.Max(r(0), r(1)), Math.Max(c(0), c(1)))
    End Function
End Module
