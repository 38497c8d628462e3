Imports System.Data.Odbc
Imports System.Data
Imports System.IO

''' <summary>
''' Holds one ODBC connection and adapter shared by the query methods, with the connection opened
''' and closed inside each call.
''' </summary>
Public Class clsTOdbc
    Dim cmdExeProc As New OdbcCommand
    Dim dsTemp As New DataSet

    Public dapData As New OdbcDataAdapter
    Public cnnData As New OdbcConnection
    Public TempPath As String = Path.GetTempPath
    Public SavePath As String
    Dim cmdSelect As New OdbcCommand
    Dim cmdInsert As New OdbcCommand
    Dim cmdUpdate As New OdbcCommand
    Dim cmdDelete As New OdbcCommand


    ''' <summary>
    ''' Points every adapter command and cmdExeProc at cnnData, so calling ConnToODBC once
    ''' configures all shared-connection calls.
    ''' </summary>
    Sub New()
        MyBase.New()
        dapData.DeleteCommand = cmdDelete
        dapData.InsertCommand = cmdInsert
        dapData.SelectCommand = cmdSelect
        dapData.UpdateCommand = cmdUpdate
        dapData.SelectCommand.Connection = cnnData
        dapData.InsertCommand.Connection = cnnData
        dapData.UpdateCommand.Connection = cnnData
        dapData.DeleteCommand.Connection = cnnData
        cmdExeProc.Connection = cnnData
    End Sub


    ''' <summary>
    ''' Builds a DSN connection string that asks for Windows integrated login next to the given UID
    ''' and database; nothing is opened until a query runs.
    ''' </summary>
    Sub ConnToODBC(ByVal strDSN As String, ByVal strUserID As String, ByVal strDataBase As String)
        Dim strConnection As String
        strConnection = "DSN=" & strDSN & _
            ";UID=" & strUserID & _
            ";DATABASE=" & strDataBase & _
            ";APP=YDAPP" & _
            ";WSID=SRV" & _
            ";Network=YDNET" & _
            ";Trusted_Connection=Yes"

        cnnData.ConnectionString = strConnection


    End Sub
    ''' <summary>
    ''' Returns Nothing without a connection string or when Open or Fill throws; the Finally block
    ''' closes the connection either way.
    ''' </summary>
    Public Function GetDataSet(ByVal strSQL As String, ByVal strTable As String) As DataSet

        Dim ds As New DataSet
        If cnnData.ConnectionString = "" Then Exit Function
        dapData.SelectCommand.CommandText = strSQL
        ds.Clear()
        Try
            cnnData.Open()
            dapData.Fill(ds, strTable)
        Catch e As Exception
            ds = Nothing
        Finally
            cnnData.Close()
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Runs the statement through cmdInsert, so dapData.InsertCommand's text is replaced; returns
    ''' the affected rows, -1 on an exception, or 0 when no connection string is set.
    ''' </summary>
    Public Function ExecuteSQL(ByVal strSQL As String) As Integer
        If cnnData.ConnectionString = "" Then Exit Function
        Dim cmdQry As New OdbcCommand(strSQL, cnnData)
        Dim intResult As Integer
        Dim strErr As String
        cmdInsert.CommandText = strSQL

        Try
            cnnData.Open()

            intResult = cmdInsert.ExecuteNonQuery
        Catch e As Exception
            intResult = -1
            strErr = e.Message
        Finally
            cnnData.Close()
        End Try

        Return intResult
    End Function


    ''' <summary>
    ''' Adds " where " and strWhere for this fill only, and Finally restores the original
    ''' SelectCommand text so the caller's adapter can be reused; returns Nothing on failure.
    ''' </summary>
    Public Function GetDs(ByVal cnnIn As OdbcConnection, ByVal dapIn As OdbcDataAdapter, ByVal dsIn As Object, Optional ByVal strWhere As String = "") As Object

        If Not cnnData.ConnectionString = "" Then

            cnnIn.ConnectionString = cnnData.ConnectionString
        End If

        Dim strSQL As String

        strSQL = dapIn.SelectCommand.CommandText
        If Not strWhere = "" Then
            dapIn.SelectCommand.CommandText = strSQL & " where " & strWhere
        End If

        Try

            cnnIn.Open()

            dapIn.Fill(dsIn)
            Return dsIn

        Catch e As Exception
            Return Nothing
        Finally
            cnnIn.Close()
            dapIn.SelectCommand.CommandText = strSQL

        End Try

    End Function

    ''' <summary>
    ''' Copies the connection string into cnnIn even when it is empty, then lets the caller's
    ''' adapter write the changes; returns Nothing when dsIn is Nothing or Update throws.
    ''' </summary>
    Public Function UpdateDs(ByVal cnnIn As OdbcConnection, ByVal dapIn As OdbcDataAdapter, ByVal dsIn As Object) As Object
        cnnIn.ConnectionString = cnnData.ConnectionString
        If Not dsIn Is Nothing Then
            Try
                cnnIn.Open()
                dapIn.Update(dsIn)
                Return dsIn
            Catch e As Exception
                Return Nothing
            Finally
                cnnIn.Close()
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The ID is the first three characters plus a 15-digit yyMMddHHmmssfff local-time stamp, so
    ''' "ABCD" gives "ABC" followed by the digits; an input under three characters makes Substring
    ''' throw, and two calls in the same millisecond return the same ID.
    ''' </summary>
    Public Function GetCZID(ByVal sTypeNum As String) As String
        sTypeNum = sTypeNum.Substring(0, 3)
        Return sTypeNum & Date.Now.ToString("yyMMddHHmmssfff")
    End Function

End Class
