' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the web queries
' of a worksheet.

Public Class QueryTables
    Implements IEnumerable

    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _list As New List(Of QueryTable)

    Friend Sub New(ByVal sheet As Worksheet)
        _sheet = sheet
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>
    ''' A new query whose results go from Destination's top-left cell; Connection is "URL;" and
    ''' the address of the page (the only kind of query the stand-in runs).
    ''' </summary>
    Public Function Add(ByVal Connection As Object, ByVal Destination As Range, Optional ByVal Sql As Object = Nothing) As QueryTable
        If Destination Is Nothing OrElse Destination.Sheet IsNot _sheet Then
            Throw New ArgumentException("The destination must be a range on this sheet.")
        End If
        Dim qt As New QueryTable(_sheet, Connection, Destination, "ExternalData_" & (_list.Count + 1))
        _list.Add(qt)
        Return qt
    End Function

    Friend Sub Remove(ByVal qt As QueryTable)
        _list.Remove(qt)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.ToArray().GetEnumerator()
    End Function
End Class
