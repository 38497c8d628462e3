Imports System
Imports System.Data
Imports System.Data.Odbc
'''<summary>
'''-----------------------------------------------------------------------------
''' Namespace:  PCLASS_B001.PUB
''' Project:    PCLASS_B001
''' Class:      clsTData
''' 
'''-----------------------------------------------------------------------------
''' <summary>
''' 本类提供了数据操作的一些方法
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
'''     [Administrator]	2005-06-30	Created
''' </history>
'''-----------------------------------------------------------------------------
'''</summary>
Public Class clsTData


#Region " 属性 "
    ''' <summary>
    ''' The class keeps one ODBC connection for all its queries and updates. Each method opens it
    ''' and closes it in a Finally block, so an instance can run only one operation at a time, and
    ''' calls on it must not overlap.
    ''' </summary>
    Public cnnWtfk As OdbcConnection = New OdbcConnection
    Public dapWtfk As OdbcDataAdapter = New OdbcDataAdapter
    ''' <summary>
    ''' With "As New" in a multiple declaration, VB gives each of the four names its own
    ''' OdbcCommand, so the adapter's delete, insert, select and update commands are separate
    ''' objects.
    ''' </summary>
    Public cmdDelete, cmdInsert, cmdSelect, cmdUpdate As New OdbcCommand
    Public cmdExeProc As OdbcCommand = New OdbcCommand

    ''' <summary>
    ''' dsTemp is reset and refilled on every GetDataView call. That is why each result is handed
    ''' back as a copied table and not as a view on this DataSet.
    ''' </summary>
    Public dsTemp As New DataSet
    '参数表视图
    Public dv_csb As New DataView
    '代码表视图
    Public dv_dmb As New DataView
    '单位表视图
    Public dv_dw As New DataView
    '职位视图
    Public dv_zw As New DataView
    '办公室信息表视图 
    Public dv_bgsx As New DataView

#End Region


    ''' <summary>
    ''' The connection string is built from the WtsbUser and WtsbPassword app settings, and all four
    ''' adapter commands are tied to the shared connection. cmdExeProc is set to run stored
    ''' procedures but gets no connection here.
    ''' </summary>
    Public Sub New()
        '定义数据连接语句
        cnnWtfk.ConnectionString = "DSN=wtsb;UID=" & System.Configuration.ConfigurationSettings.AppSettings("WtsbUser") & ";Pwd=" & System.Configuration.ConfigurationSettings.AppSettings("WtsbPassword") & ";APP={Microsoft? Visual Studio .NET};WSID=YM"
        dapWtfk.DeleteCommand = cmdDelete
        dapWtfk.InsertCommand = cmdInsert
        dapWtfk.SelectCommand = cmdSelect
        dapWtfk.UpdateCommand = cmdUpdate
        ' SelectCommand is the same object as cmdSelect, so setting the text through either name
        ' changes one query.
        dapWtfk.SelectCommand.Connection = cnnWtfk
        dapWtfk.InsertCommand.Connection = cnnWtfk
        dapWtfk.UpdateCommand.Connection = cnnWtfk
        dapWtfk.DeleteCommand.Connection = cnnWtfk
        cmdExeProc.CommandType = CommandType.StoredProcedure

    End Sub
#Region " Function "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 获得视图(如果从任何一个外部数据库中获取数据和视图,则请使用带参数的函数)
    ''' </summary>
    ''' <param name="strSQL">SQL语句</param>
    ''' <param name="strTable">视图</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-20	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Function GetDataView(ByVal strSQL As String, _
                                ByVal strTable As String) As DataView
        Dim rvReturn As New DataView
        dapWtfk.SelectCommand.CommandText = strSQL
        ' Reset drops the tables and schema from the previous call. Without it, Fill would merge
        ' new rows into a leftover table of the same name.
        dsTemp.Reset()
        Try
            cnnWtfk.Open()
            dapWtfk.Fill(dsTemp, strTable)
            ' Copy detaches the table from dsTemp, so the returned view still holds its rows after
            ' the next call resets dsTemp. For example, two calls that both use the table name 操作员
            ' return two independent views.
            rvReturn = New DataView(dsTemp.Tables(strTable).Copy)
        Catch ex As Exception
            ' Any failure in Open, Fill or the table lookup becomes Nothing instead of an
            ' exception, so callers must check the result for Nothing.
            rvReturn = Nothing
        Finally
            ' Close runs on both the success and the failure path, so the shared connection is
            ' closed and ready for the next call.
            cnnWtfk.Close()
        End Try
        Return rvReturn
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 获得指定数据来源的视图
    ''' </summary>
    ''' <param name="strConn">指定的连接语句</param>
    ''' <param name="strSQL">SQL语句</param>
    ''' <param name="strTable">视图</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-20	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Function GetDataView(ByVal strConn As String, _
                                ByVal strSQL As String, _
                                ByVal strTable As String) As DataView
        Dim rvReturn As New DataView
        ' The current connection string is saved here and restored in Finally. Without that, later
        ' calls to the two-argument overload would keep querying the other data source.
        Dim strOldConn As String = cnnWtfk.ConnectionString
        ' An ODBC connection string can only be changed while the connection is closed. That holds
        ' here because every method closes the connection before it returns.
        cnnWtfk.ConnectionString = strConn
        dapWtfk.SelectCommand.CommandText = strSQL
        dsTemp.Reset()
        Try
            cnnWtfk.Open()
            dapWtfk.Fill(dsTemp, strTable)
            rvReturn = New DataView(dsTemp.Tables(strTable).Copy)
        Catch ex As Exception
            rvReturn = Nothing
        Finally
            cnnWtfk.Close()
            '恢复原来的连接语句,其它函数仍用原来的数据库
            cnnWtfk.ConnectionString = strOldConn
        End Try
        Return rvReturn
    End Function

    ''' <summary>
    ''' 获取操作员视图
    ''' </summary>
    ''' <param name="strWhere">查询语句的where部分</param>
    ''' <returns></returns>
    Public Function GetCZYDataView(ByVal strWhere As String) As DataView
        ' An empty strWhere returns every operator row. Otherwise the text is appended after
        ' "where" exactly as given.
        If strWhere = "" Then
            Return GetDataView("select * from 操作员 ", "操作员")
        Else
            Return GetDataView("select * from 操作员 where " + strWhere, "操作员")
        End If

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 获取人员信息
    ''' </summary>
    ''' <param name="strWhere">
    ''' 查询语句的where部分
    ''' </param>
    ''' <param name="strFieldList">
    ''' 查询的字段名,如果为空则查询所有的字段
    ''' </param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-20	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Function GetRYXXDataView(ByVal strWhere As String, ByVal strFieldList As String) As DataView
        '检查是否输入了查询字段,如果没有输入,则查找全部数据
        If strWhere = "" Then
            If strFieldList = "" Then
                ' The four branches cover empty and non-empty strWhere and strFieldList. For
                ' example, strFieldList "a,b" with an empty strWhere gives "select a,b from 员工信息
                ' ". Every branch fills the result under the table name 操作员.
                Return GetDataView("select * from 员工信息 ", "操作员")
            Else
                Return GetDataView("select " + strFieldList + " from 员工信息 ", "操作员")
            End If
        Else
            If strFieldList = "" Then
                Return GetDataView(" select * from 员工信息 where " + strWhere, "操作员")
            Else
                Return GetDataView("select " + strFieldList + " from 员工信息 where " + strWhere, "操作员")
            End If
        End If
    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 获得参数视图
    ''' </summary>
    ''' <param name="sTypeName">参数类型</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-20	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Function GetCSBDataView(ByVal sTypeName As String) As DataView
        Dim strsql As String
        ' Single quotes in sTypeName are doubled so the value stays inside the quoted literal; for
        ' example, ab'c is sent as 'ab''c'.
        strsql = " select CS_TypeName,CS_ParaName,CS_ParaCode,CS_Memo from 参数表 where CS_TypeName='" + Replace(sTypeName, "'", "''") + "'"
        Return GetDataView(strsql, "参数表")

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 获得代码表视图
    ''' </summary>
    ''' <param name="sTypeName">参数类型</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-20	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Function GetDMBDataView(ByVal sTypeName As String) As DataView
        Dim strsql As String
        ' The type value is quote-doubled as in GetCSBDataView, and every column of 代码表 is
        ' returned for rows whose 类型 matches.
        strsql = " select * from 代码表 where 类型='" + Replace(sTypeName, "'", "''") + "'"
        Return GetDataView(strsql, "代码表")

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 更新表中的数据
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-20	Created
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Public Function UpdateTable(ByVal strSQL As String) As Integer
        ' cmdUpdate is also the adapter's UpdateCommand, so its text is cleared in Finally and no
        ' statement is left behind for a later adapter update.
        cmdUpdate.CommandText = strSQL
        Try
            cnnWtfk.Open()
            ' On success this returns the affected row count. If Open or the statement throws, the
            ' exception is swallowed and the function ends without a Return, so VB gives the
            ' default 0.
            Return cmdUpdate.ExecuteNonQuery
        Catch ex As Exception

        Finally
            cnnWtfk.Close()
            cmdUpdate.CommandText = ""
        End Try

    End Function

    Public Function UpdateCZYMMTable(ByVal strCZID As String, _
                                     ByVal strNewPass As String, _
                                     ByVal strMemo As String) As Integer
        Dim strSQL As String
        ' Each value is quote-doubled. 修改时间 is Date.Now formatted by the current culture, so the
        ' stored text follows the machine's date settings.
        strSQL = "Update 操作员 set CZ_Password='" & Replace(strNewPass, "'", "''") & "'  ,备注='" & Replace(strMemo, "'", "''") & "'  ,修改时间='" & Date.Now().ToString & "'  where CZ_ID='" & Replace(strCZID, "'", "''") & "'"
        ' The result is UpdateTable's row count. It is 0 when no operator has that CZ_ID or when
        ' the update failed.
        Return UpdateTable(strSQL)
    End Function

#End Region


End Class
