' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the worksheets
' of a workbook, in order.

Public Class Sheets
    Implements IEnumerable

    Private ReadOnly _book As Workbook
    Private ReadOnly _list As New List(Of Worksheet)

    Friend Sub New(ByVal book As Workbook)
        _book = book
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>A sheet by its 1-based position or by its name (case ignored).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then
                Dim found As Worksheet = Find(CStr(Index))
                If found Is Nothing Then Throw New ArgumentException("No sheet is named " & CStr(Index) & ".")
                Return found
            End If
            Dim i As Integer = CInt(Index)
            If i < 1 OrElse i > _list.Count Then Throw New IndexOutOfRangeException("Sheet index " & i & " is out of range.")
            Return _list(i - 1)
        End Get
    End Property

    ''' <summary>Walks a snapshot, so a sheet may be deleted or added while the loop runs.</summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.ToArray().GetEnumerator()
    End Function

    Friend Function Find(ByVal name As String) As Worksheet
        For Each sheet In _list
            If String.Equals(sheet.Name, name, StringComparison.OrdinalIgnoreCase) Then Return sheet
        Next
        Return Nothing
    End Function

    Friend Function IndexOf(ByVal sheet As Worksheet) As Integer
        Return _list.IndexOf(sheet)
    End Function

    ''' <summary>Puts sheet at the 0-based position index.</summary>
    Friend Sub Insert(ByVal index As Integer, ByVal sheet As Worksheet)
        _list.Insert(index, sheet)
    End Sub

    Friend Sub Remove(ByVal sheet As Worksheet)
        _list.Remove(sheet)
    End Sub
End Class
