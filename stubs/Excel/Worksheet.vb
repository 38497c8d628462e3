' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a worksheet,
' whose cells are a dictionary of the cells that hold a value.

Public Class Worksheet

    Friend Const MaxRows As Integer = 65536
    Friend Const MaxColumns As Integer = 256

    Private _name As String
    Private ReadOnly _queryTables As QueryTables

    ''' <summary>The workbook that holds the sheet; Nothing for a deleted one.</summary>
    Friend Book As Workbook
    ''' <summary>The cells holding a value, by CellKey(row, column).</summary>
    Friend ReadOnly Store As New Dictionary(Of Long, Object)

    ''' <summary>As in Excel, a worksheet cannot be made on its own: New throws what COM gives for a class it cannot create.</summary>
    Public Sub New()
        Throw New System.Runtime.InteropServices.COMException("Retrieving the COM class factory for component with CLSID {00020820-0000-0000-C000-000000000046} failed due to the following error: 80040154 Class not registered.", &H80040154)
    End Sub

    Friend Sub New(ByVal book As Workbook, ByVal name As String)
        Me.Book = book
        _name = name
        _queryTables = New QueryTables(Me)
    End Sub

    Friend Shared Function CellKey(ByVal row As Integer, ByVal column As Integer) As Long
        Return (CLng(row) << 16) Or column
    End Function

    Public ReadOnly Property Application As Application
        Get
            Return If(Book Is Nothing, Nothing, Book.Application)
        End Get
    End Property

    ''' <summary>
    ''' The tab name: 1 to 31 characters, none of : \ / ? * [ ], and no other sheet of the workbook
    ''' may have it (case ignored), else setting it throws. A deleted sheet's name cannot be read, as in Excel.
    ''' </summary>
    Public Property Name As String
        Get
            If Book Is Nothing Then Throw New System.Runtime.InteropServices.COMException("Object required", &H800A01A8)
            Return _name
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny(":\/?*[]".ToCharArray) >= 0 Then
                Throw New ArgumentException("'" & value & "' is not a valid sheet name.")
            End If
            If Book IsNot Nothing Then
                Dim other As Worksheet = Book.Worksheets.Find(value)
                If other IsNot Nothing AndAlso other IsNot Me Then
                    Throw New ArgumentException("Another sheet is already named '" & value & "'.")
                End If
            End If
            _name = value
        End Set
    End Property

    Public ReadOnly Property QueryTables As QueryTables
        Get
            Return _queryTables
        End Get
    End Property

    ''' <summary>With no argument every cell of the sheet; with a row and a column that one cell.</summary>
    Public ReadOnly Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Range
        Get
            If RowIndex Is Nothing AndAlso ColumnIndex Is Nothing Then Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            Dim row As Integer = CInt(RowIndex)
            Dim column As Integer = If(TypeOf ColumnIndex Is String, CellAddress.ColumnNumber(CStr(ColumnIndex)), CInt(ColumnIndex))
            Return New Range(Me, row, column, row, column)
        End Get
    End Property

    ''' <summary>With no argument every column; else a column number, or letters such as "B" or "A:C".</summary>
    Public ReadOnly Property Columns(Optional ByVal ColumnIndex As Object = Nothing) As Range
        Get
            If ColumnIndex Is Nothing Then Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            If TypeOf ColumnIndex Is String Then
                Dim parts() As String = CStr(ColumnIndex).Replace("$", "").Split(":"c)
                Return New Range(Me, 1, CellAddress.ColumnNumber(parts(0)), MaxRows, CellAddress.ColumnNumber(parts(parts.Length - 1)))
            End If
            Dim column As Integer = CInt(ColumnIndex)
            Return New Range(Me, 1, column, MaxRows, column)
        End Get
    End Property

    ''' <summary>An address in A1 style ("B2", "A1:C3", "A:C", "2:4"), or the box from Cell1 to Cell2.</summary>
    Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Get
            Dim first As Range = ToRange(Cell1)
            If Cell2 Is Nothing Then Return first
            Dim last As Range = ToRange(Cell2)
            Return New Range(Me, Math.Min(first.Row1, last.Row1), Math.Min(first.Column1, last.Column1),
                             Math.Max(first.Row2, last.Row2), Math.Max(first.Column2, last.Column2))
        End Get
    End Property

    Private Function ToRange(ByVal cell As Object) As Range
        If TypeOf cell Is Range Then Return DirectCast(cell, Range)
        Return CellAddress.Parse(Me, CStr(cell))
    End Function

    ''' <summary>
    ''' Copies the sheet's cells to a new sheet before Before or after After, which may be in another
    ''' open workbook; with neither, into a new workbook. A name already there gets " (2)", " (3)"...
    ''' </summary>
    Public Sub Copy(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        Dim anchor As Worksheet = DirectCast(If(Before, After), Worksheet)
        Dim target As Workbook
        Dim position As Integer
        If anchor Is Nothing Then
            CheckInBook()
            target = New Workbook(Application, Application.NextBookName(), Nothing)
            Application.Workbooks.AddOpened(target)
            position = 0
        Else
            anchor.CheckInBook()
            target = anchor.Book
            position = target.Worksheets.IndexOf(anchor) + If(Before IsNot Nothing, 0, 1)
        End If
        Dim copyName As String = _name
        Dim n As Integer = 1
        While target.Worksheets.Find(copyName) IsNot Nothing
            n += 1
            Dim suffix As String = " (" & n & ")"
            copyName = _name.Substring(0, Math.Min(_name.Length, 31 - suffix.Length)) & suffix
        End While
        Dim copied As New Worksheet(target, copyName)
        For Each cell In Store
            copied.Store.Add(cell.Key, cell.Value)
        Next
        target.Worksheets.Insert(position, copied)
    End Sub

    ''' <summary>Removes the sheet from its workbook; the last sheet of a workbook cannot go.</summary>
    Public Sub Delete()
        CheckInBook()
        If Book.Worksheets.Count = 1 Then Throw New InvalidOperationException("A workbook must contain at least one worksheet.")
        Book.Worksheets.Remove(Me)
        Book = Nothing
    End Sub

    ''' <summary>Makes the sheet's workbook the active one.</summary>
    Public Sub Activate()
        CheckInBook()
        Application.SetActiveWorkbook(Book)
    End Sub

    Friend Sub CheckInBook()
        If Book Is Nothing Then Throw New InvalidOperationException("The sheet " & _name & " is in no workbook (deleted).")
        Book.CheckOpen()
    End Sub
End Class
