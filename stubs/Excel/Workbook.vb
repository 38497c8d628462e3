' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a workbook,
' kept in memory and saved as a file of the stand-in's own (see WorkbookFile.vb).
Imports System.IO

Public Class Workbook

    Private ReadOnly _app As Application
    Private ReadOnly _sheets As Sheets
    Private _name As String
    Private _fullName As String
    Private _closed As Boolean

    Friend Sub New(ByVal app As Application, ByVal name As String, ByVal fullName As String)
        _app = app
        _name = name
        _fullName = fullName
        _sheets = New Sheets(Me)
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    ''' <summary>The file name, or BookN for a workbook never saved.</summary>
    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>The full path of the file, or the name for a workbook never saved.</summary>
    Public ReadOnly Property FullName As String
        Get
            Return If(_fullName, _name)
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return _sheets
        End Get
    End Property

    ''' <summary>Writes the workbook to its file; one never saved goes to BookN.xls in the current folder.</summary>
    Public Sub Save()
        CheckOpen()
        If _fullName Is Nothing Then SaveAs(_name & ".xls") Else WorkbookFile.Save(Me, _fullName)
    End Sub

    ''' <summary>Writes the workbook to Filename, replacing a file that is there, and takes that name.</summary>
    Public Sub SaveAs(ByVal Filename As Object)
        CheckOpen()
        Dim fullName As String = Path.GetFullPath(CStr(Filename))
        WorkbookFile.Save(Me, fullName)
        _fullName = fullName
        _name = Path.GetFileName(fullName)
    End Sub

    ''' <summary>
    ''' Closes the workbook; it is saved first only when SaveChanges is True (no prompt is ever
    ''' shown, so an omitted SaveChanges discards changes).
    ''' </summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        CheckOpen()
        If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
        _closed = True
        _app.Workbooks.Remove(Me)
        _app.BookClosed(Me)
    End Sub

    Friend Sub CheckOpen()
        If _closed Then Throw New InvalidOperationException("The workbook " & _name & " has been closed.")
    End Sub
End Class
