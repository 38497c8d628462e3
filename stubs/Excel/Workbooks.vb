' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the Workbooks
' collection of an Application.
Imports System.IO

Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly _app As Application
    Private ReadOnly _list As New List(Of Workbook)

    Friend Sub New(ByVal app As Application)
        _app = app
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>A workbook by its 1-based position or by its name (case ignored).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
        Get
            If TypeOf Index Is String Then
                For Each book In _list
                    If String.Equals(book.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return book
                Next
                Throw New ArgumentException("No open workbook is named " & CStr(Index) & ".")
            End If
            Dim i As Integer = CInt(Index)
            If i < 1 OrElse i > _list.Count Then Throw New IndexOutOfRangeException("Workbook index " & i & " is out of range.")
            Return _list(i - 1)
        End Get
    End Property

    ''' <summary>A new workbook named BookN with three empty sheets, Sheet1 to Sheet3.</summary>
    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        Dim book As New Workbook(_app, _app.NextBookName(), Nothing)
        For i As Integer = 1 To 3
            book.Worksheets.Insert(book.Worksheets.Count, New Worksheet(book, "Sheet" & i))
        Next
        AddOpened(book)
        Return book
    End Function

    ''' <summary>
    ''' Opens a file this stand-in saved. A file already open in this Application gives back that
    ''' same workbook, as Excel does.
    ''' </summary>
    Public Function Open(ByVal Filename As String) As Workbook
        Dim fullName As String = Path.GetFullPath(Filename)
        For Each book In _list
            If String.Equals(book.FullName, fullName, StringComparison.OrdinalIgnoreCase) Then
                _app.SetActiveWorkbook(book)
                Return book
            End If
        Next
        If Not File.Exists(fullName) Then Throw New FileNotFoundException("'" & fullName & "' could not be found.", fullName)
        Dim opened As New Workbook(_app, Path.GetFileName(fullName), fullName)
        WorkbookFile.Load(opened, fullName)
        AddOpened(opened)
        Return opened
    End Function

    Friend Sub AddOpened(ByVal book As Workbook)
        _list.Add(book)
        _app.SetActiveWorkbook(book)
    End Sub

    Friend Sub Remove(ByVal book As Workbook)
        _list.Remove(book)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.ToArray().GetEnumerator()
    End Function
End Class
