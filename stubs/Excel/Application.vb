' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the Application
' object. It starts no process; each instance keeps its own open workbooks in memory.
Imports System.Runtime.InteropServices

''' <summary>
''' One "Excel" session. The ProgId lets Visual Basic's CreateObject("Excel.Application") make it:
''' Mono's runtime looks through the caller's assembly and the *.dll/*.exe files beside it and beside
''' the program for a class whose ProgId (or full name) is the one asked for.
''' </summary>
<ProgId("Excel.Application")>
Public Class Application

    Private ReadOnly _workbooks As Workbooks
    Private _activeWorkbook As Workbook
    Private _newBookCount As Integer

    Public Sub New()
        _workbooks = New Workbooks(Me)
    End Sub

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return _workbooks
        End Get
    End Property

    ''' <summary>The workbook last added, opened or activated that is still open, else Nothing.</summary>
    Public ReadOnly Property ActiveWorkbook As Workbook
        Get
            Return _activeWorkbook
        End Get
    End Property

    ''' <summary>The range last selected with Range.Select.</summary>
    Public ReadOnly Property Selection As Object
        Get
            Return SelectedRange
        End Get
    End Property

    ''' <summary>Kept only: the stand-in never shows a dialog.</summary>
    Public Property DisplayAlerts As Boolean = True

    ''' <summary>Kept only: the stand-in has no window.</summary>
    Public Property Visible As Boolean

    Friend SelectedRange As Range

    Friend Sub SetActiveWorkbook(ByVal book As Workbook)
        _activeWorkbook = book
    End Sub

    Friend Function NextBookName() As String
        _newBookCount += 1
        Return "Book" & _newBookCount
    End Function

    ''' <summary>Called when a workbook closes: the active one falls back to the last still open.</summary>
    Friend Sub BookClosed(ByVal book As Workbook)
        If _activeWorkbook Is book Then
            _activeWorkbook = If(_workbooks.Count > 0, _workbooks(_workbooks.Count), Nothing)
        End If
        If SelectedRange IsNot Nothing AndAlso SelectedRange.Worksheet.Book Is book Then SelectedRange = Nothing
    End Sub
End Class
