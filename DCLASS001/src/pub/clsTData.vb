Option Strict Off
Option Explicit On 
Imports system.data.odbc
Namespace pub
Public Class clsTData
    ''' <summary>
    ''' Every query and update in this class opens and closes this one connection around a single
    ''' call. It therefore stays closed between calls, and its ConnectionString can be swapped while
    ''' it is idle.
    ''' </summary>
    Public cnnWtfk As New OdbcConnection '定义一个全局的数据库连接
    Public dapWtfk As New OdbcDataAdapter '定义一个全局的数据适配器
    ''' <summary>
    ''' In a VB declaration list with As New, each of the five names gets its own OdbcCommand
    ''' instance, so the four adapter commands and cmdExeProc never share CommandText.
    ''' </summary>
    Public cmdDelete, cmdInsert, cmdSelect, cmdUpdate, cmdExeProc As New OdbcCommand '命令
    Public dsTemp As New DataSet
    Public dv_csb As New DataView '参数表dataview

    Public dv_dmb As New DataView '代码表dataview
    Public dv_dw As New DataView '单位dataview
    Public dv_zw As New DataView '职务表dataview

    Public dv_bgsx As New DataView '变更事项dataview




    ''' <summary>
    ''' Wires the four commands into the adapter and onto the shared connection. The user name and
    ''' password in the connection string come from the WtsbUser and WtsbPassword app settings.
    ''' </summary>
    Public Sub New()
        cnnWtfk.ConnectionString = "DSN=wtsb;UID=" & System.Configuration.ConfigurationSettings.AppSettings("WtsbUser") & ";Pwd=" & System.Configuration.ConfigurationSettings.AppSettings("WtsbPassword") & ";APP={Microsoft? Visual Studio .NET};WSID=WORKSTATION"
        dapWtfk.DeleteCommand = cmdDelete
        dapWtfk.InsertCommand = cmdInsert
        dapWtfk.SelectCommand = cmdSelect
        dapWtfk.UpdateCommand = cmdUpdate
        ' The adapter holds the same command objects assigned above, so setting Connection through
        ' it is the same as setting it on cmdSelect and the others.
        dapWtfk.SelectCommand.Connection = cnnWtfk
        dapWtfk.InsertCommand.Connection = cnnWtfk
        dapWtfk.UpdateCommand.Connection = cnnWtfk
        dapWtfk.DeleteCommand.Connection = cnnWtfk
        ' cmdExeProc is only marked as a stored-procedure call here. This constructor neither
        ' attaches it to the adapter nor gives it a connection.
        cmdExeProc.CommandType = CommandType.StoredProcedure

    End Sub


    ''' <summary>
    ''' Runs strSQL through the select command and returns a view over the filled table. It returns
    ''' Nothing if opening, filling or the table lookup throws.
    ''' </summary>
    Public Function GetDataView(ByVal strSQL As String, ByVal strTable As String) As DataView
        Dim dv As DataView
        dv = New DataView
        dapWtfk.SelectCommand.CommandText = strSQL
        ' Reset drops the tables left from the previous call, so Fill builds strTable fresh with
        ' only this query's columns instead of merging into an old table of the same name.
        Me.dsTemp.Reset()
        Try
            cnnWtfk.Open()
            dapWtfk.Fill(dsTemp, strTable)
            ' Copy detaches the table from dsTemp, so the next call's Reset cannot empty a view
            ' that a caller still holds.
            dv = New DataView(dsTemp.Tables(strTable).Copy)
            Return dv
        Catch oExp As Exception
            ' The exception is discarded, so callers see only Nothing and must test for it before
            ' use.
            dv = Nothing
        Finally
            cnnWtfk.Close()
        End Try
        Return dv
    End Function


    ''' <summary>
    ''' Works like the two-argument overload but runs against strConn for this one call, then puts
    ''' the previous string back in Finally.
    ''' </summary>
    Public Function GetDataView(ByVal strConn As String, ByVal strSQL As String, ByVal strTable As String) As DataView
        Dim dv As DataView
        dv = New DataView
        Dim strOldConn As String = cnnWtfk.ConnectionString
        cnnWtfk.ConnectionString = strConn
        dapWtfk.SelectCommand.CommandText = strSQL
        Me.dsTemp.Reset()
        Try
            cnnWtfk.Open()
            dapWtfk.Fill(dsTemp, strTable)
            dv = New DataView(dsTemp.Tables(strTable).Copy)
            Return dv
        Catch oExp As Exception
            dv = Nothing
        Finally
            cnnWtfk.Close()
            '恢复原来的连接语句,其它函数仍用原来的数据库
            cnnWtfk.ConnectionString = strOldConn
        End Try
        Return dv
    End Function

    ''' <summary>
    ''' An empty strWhere selects every row. Otherwise the text is appended after "where" unchanged,
    ''' so it must be a complete condition such as CZ_ID='7'.
    ''' </summary>
    Public Function GetCZYDataView(ByVal strWhere As String) As DataView
        If strWhere = "" Then
            Return GetDataView("select * from 操作员 ", "操作员")
        Else
            Return GetDataView("select * from 操作员 where " + strWhere, "操作员")
        End If

    End Function

    ''' <summary>
    ''' Picks one of four SELECT forms: an empty strFieldList gives all columns, and an empty
    ''' strWhere gives no filter. For example, ("", "a,b") becomes "select a,b from 员工信息 ".
    ''' </summary>
    Public Function GetRYXXDataView(ByVal strWhere As String, ByVal strFieldList As String) As DataView
        If strWhere = "" Then
            If strFieldList = "" Then
                Return GetDataView("select * from 员工信息 ", "操作员")

            Else
                Return GetDataView("select " & strFieldList & " from 员工信息 ", "操作员")

            End If
        Else

            If strFieldList = "" Then
                Return GetDataView(" select * from 员工信息 where " & strWhere, "操作员")
            Else
                Return GetDataView("select " & strFieldList & " from 员工信息 where " & strWhere, "操作员")

            End If
        End If
    End Function

    Public Function GetCSBDataView(ByVal sTypeName As String) As DataView
        Dim sSQL As String
        ' Doubling single quotes keeps a quote inside the literal, so a'b becomes
        ' CS_TypeName='a''b'.
        sSQL = " select CS_TypeName,CS_ParaName,CS_ParaCode,CS_Memo from 参数表 where " & "CS_TypeName='" & Replace(sTypeName, "'", "''") & "'"
        Return GetDataView(sSQL, "参数表")
    End Function

    Public Function GetDMBDataView(ByVal sTypeName As String) As DataView
        Dim sSQL As String
        sSQL = " select * from 代码表 where 类型='" & Replace(sTypeName, "'", "''") & "'"
        Return GetDataView(sSQL, "代码表")
    End Function

    ''' <summary>
    ''' Returns ExecuteNonQuery's count for strSQL, or -1 if opening or executing throws.
    ''' </summary>
    Public Function UpdateTable(ByVal strSQL As String) As Integer

        Dim Row As Integer
        cmdUpdate.CommandText = strSQL

        Try
            cnnWtfk.Open()
            Row = cmdUpdate.ExecuteNonQuery()
            Return Row
        Catch oExp As Exception
            Row = -1
        Finally
            cnnWtfk.Close()
            ' Clearing the text after each run means cmdUpdate, which is also the adapter's
            ' UpdateCommand, never carries an old statement into its next use.
            cmdUpdate.CommandText = ""
        End Try
        Return Row
    End Function

    ''' <summary>
    ''' Sets the password, memo and change time on the row whose CZ_ID matches, with quotes doubled
    ''' in each value. Date.Now.ToString uses the current culture's format.
    ''' </summary>
    Public Function UpdateCZYMMTable(ByVal strCZID As String, ByVal strNewPass As String, ByVal strMemo As String) As Integer
        Dim strsql As String
        strsql = "Update 操作员 set CZ_Password='" & Replace(strNewPass, "'", "''") & _
        "'  ,备注='" & Replace(strMemo, "'", "''") & "'  ,修改时间='" & Date.Now.ToString & _
        "'  where CZ_ID='" & Replace(strCZID, "'", "''") & "'"
        Return UpdateTable(strsql)
    End Function

End Class
End Namespace
