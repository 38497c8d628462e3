Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Wraps one OLE DB connection, cnnData, and the adapter dapData, whose four commands the
''' constructor binds to that connection. One of the ConnTo methods must set a connection string
''' first. While it is empty, GetDataView, GetDataSet, GetDataXMLString and SetDataXMLToFile return
''' Nothing and ExecuteSQL returns 0. Each query method opens the connection, fills or executes, and
''' closes it again in Finally, so no connection stays open between calls and calls on one instance
''' must not overlap.
''' </summary>
Public Class clsTOleDbData

    Public dapData As New OleDbDataAdapter
    Private cmdExeProc As New OleDbCommand
    Public cnnData As New OleDbConnection
    ''' <summary>
    ''' Scratch DataSet used only by GetDataView. It is reset on every call, which is why that
    ''' method hands out a copy of the table rather than the table itself.
    ''' </summary>
    Private dsTemp As New DataSet
    Private cmdSelect As New OleDbCommand
    Private cmdInsert As New OleDbCommand
    Private cmdUpdate As New OleDbCommand
    Private cmdDelete As New OleDbCommand
    ''' <summary>
    ''' Default folder for SetDataXMLToFile when no map path is given. The constructor sets it from
    ''' the system temp path, and it is public so callers can change it.
    ''' </summary>
    Public TempPath As String
    Public SavePath As String
    Dim clsComm1 As clsTComm

    Public Sub New()
        ' Because every adapter command and cmdExeProc share the one connection, opening cnnData
        ' once serves whichever command runs.
        dapData.DeleteCommand = cmdDelete
        dapData.InsertCommand = cmdInsert
        dapData.SelectCommand = cmdSelect
        dapData.UpdateCommand = cmdUpdate
        dapData.SelectCommand.Connection = cnnData
        dapData.InsertCommand.Connection = cnnData
        dapData.UpdateCommand.Connection = cnnData
        dapData.DeleteCommand.Connection = cnnData
        cmdExeProc.Connection = cnnData
        ' GetTempPath ends with a directory separator, so SetDataXMLToFile can append a file name
        ' directly.
        TempPath = System.IO.Path.GetTempPath
        clsComm1 = New clsTComm
    End Sub
    '配置数据库

    Public Sub ConnToData(ByVal strConn As String)
        ' Only stores the string; nothing is opened or checked until a query method runs.
        cnnData.ConnectionString = strConn
    End Sub

    '联接Access数据库                    

    Public Sub ConnToAccess(ByVal strFilename As String, ByVal strUserId As String, ByVal strPassword As String)
        ' The file name is wrapped in single quotes so that paths with spaces or semicolons stay
        ' one value. User and password go in unquoted, so they must not contain semicolons.
        Dim strConn As String
        strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & strFilename & "';User ID=" & strUserId & ";Password=" & strPassword
        cnnData.ConnectionString = strConn
    End Sub

    '联接SQL SERVER数据库                           

    Public Sub ConnToSQLServer(ByVal strServerName As String, ByVal strCatalog As String, ByVal strUserId As String, ByVal strPassword As String)
        ' Builds a SQLOLEDB string with SQL Server logon. Only the server name is quoted, so user,
        ' password and catalog must not contain semicolons.
        Dim strConn As String
        strConn = "Provider=SQLOLEDB;Data Source='" & strServerName & "';User Id=" & strUserId & ";Password=" & strPassword & ";Initial Catalog=" & strCatalog & ";"
        cnnData.ConnectionString = strConn
    End Sub

    '联接Sybase数据库

    Public Sub ConnToSybase(ByVal strServerName As String, ByVal strUserId As String, ByVal strPassword As String)
        ' Uses the ODBC-style Driver, Srvr, Uid and Pwd keywords rather than the Provider keyword
        ' used by the other two builders.
        Dim strConn As String
        strConn = "Driver={SYBASE SYSTEM 11};" & "Srvr='" & strServerName & "';Uid=" & strUserId & ";Pwd=" & strPassword & ";"
        cnnData.ConnectionString = strConn
    End Sub

    Public Function GetDataView(ByVal strSQL As String, ByVal strTable As String) As DataView
        ' Returns a view over a detached copy of the filled table. It returns Nothing when the
        ' connection string is empty or when opening, querying or filling fails. strTable names
        ' the table inside the DataSet.
        Dim dviTmp As New DataView
        '这里只是包一层，由上层函数到下层，再用dataadapter去执行，通过set函数赋值并赋给dataset对象，然后取到datatable对象，取视图，然后由返回值返回

        If cnnData.ConnectionString = "" Then
            Exit Function
        End If

        dapData.SelectCommand.CommandText = strSQL
        ' Reset drops the tables and schema of the previous call, so a different strTable or
        ' column set starts fresh instead of merging into old rows.
        dsTemp.Reset()
        Try
            cnnData.Open()
            dapData.Fill(dsTemp, strTable)
            ' Copying detaches the rows from dsTemp; otherwise the next call's Reset would empty a
            ' view already handed to a caller.
            dviTmp = New DataView(dsTemp.Tables(strTable).Copy())
        Catch ex As Exception
            dviTmp = Nothing
        Finally
            ' Runs on success and failure alike; closing a connection that never opened is
            ' harmless.
            cnnData.Close()
        End Try
        GetDataView = dviTmp
    End Function

    '得到DataSet

    Public Function GetDataSet(ByVal strSQL As String, ByVal strTable As String) As DataSet
        ' Fills a new DataSet per call, so results of successive calls are independent. It returns
        ' Nothing when the connection string is empty or any step throws, and callers must check
        ' for that.
        Dim dsTmp As New DataSet

        If cnnData.ConnectionString = "" Then
            Exit Function
        End If

        dapData.SelectCommand.CommandText = strSQL
        dsTmp.Clear()
        Try
            cnnData.Open()
            dapData.Fill(dsTmp, strTable)
        Catch ex As Exception
            dsTmp = Nothing
        Finally
            cnnData.Close()
        End Try
        GetDataSet = dsTmp
    End Function

    '直接取得表的InnerXml

    Public Function GetDataXMLString(ByVal strSQL As String, ByVal strTable As String) As String
        ' Returns the XML text from GetXml, with each row as an element named after strTable. It
        ' returns Nothing when the connection string is empty or the fill fails, because dsTmp is
        ' then Nothing and the assignment is skipped.
        Dim dsTmp As New DataSet

        If cnnData.ConnectionString = "" Then
            Exit Function
        End If

        dapData.SelectCommand.CommandText = strSQL
        dsTmp.Clear()
        Try
            cnnData.Open()
            dapData.Fill(dsTmp, strTable)
        Catch ex As Exception
            dsTmp = Nothing
        Finally
            cnnData.Close()
        End Try
        If dsTmp IsNot Nothing Then
            GetDataXMLString = dsTmp.GetXml
        End If
    End Function

    '返回权限表数据集合

    Public Function GetDsQXB(ByVal strWhere As String) As DataSet
        ' strWhere is appended verbatim after where and must be a complete condition. An empty one
        ' leaves a bare where, so the query fails and GetDataSet returns Nothing.
        Dim strSQL As String
        strSQL = " select * from 权限表 where " + strWhere
        GetDsQXB = GetDataSet(strSQL, "权限表")
    End Function

    Public Function SetDataXMLToFile(ByVal strSQL As String, ByVal strTable As String, ByVal strMapPath As String, ByVal strXmlFilename As String) As String
        ' Writes the query result to an XML file. It returns an empty string on success, the
        ' exception message on failure, and Nothing, writing no file, when the connection string
        ' is empty.
        Dim dsTmp As New DataSet
        Dim strFileno As String
        If strMapPath <> "" Then
            ' Plain concatenation, so strMapPath must end with a separator: C:\out\ and a.xml give
            ' C:\out\a.xml, while C:\out would give C:\outa.xml.
            strFileno = strMapPath & strXmlFilename
        Else
            strFileno = TempPath & strXmlFilename
        End If

        If cnnData.ConnectionString = "" Then
            Exit Function
        End If

        dapData.SelectCommand.CommandText = strSQL
        dsTmp.Clear()
        Try
            cnnData.Open()
            dapData.Fill(dsTmp, strTable)
            ' WriteXml writes the data without schema. A failure here, such as a missing folder,
            ' is reported through the returned message just like a query error.
            dsTmp.WriteXml(strFileno)
            SetDataXMLToFile = ""
        Catch ex As Exception
            dsTmp = Nothing
            SetDataXMLToFile = ex.Message
        Finally
            cnnData.Close()
        End Try
    End Function


    ''' <summary>
    ''' Runs a non-query statement and returns the affected row count, -1 when anything throws, or 0
    ''' when the connection string is empty. ExecuteNonQuery also yields -1 for statements that do
    ''' not report a row count, so -1 alone does not prove failure.
    ''' </summary>
    Public Function ExecuteSQL(ByVal strSQL As String) As Integer
        Dim cmdExecSql As OleDbCommand
        Dim iReturn As Integer
        Dim strMessage As String

        If cnnData.ConnectionString = "" Then
            Exit Function
        End If
        cmdExecSql = New OleDbCommand(strSQL, cnnData)
        ' The statement runs through cmdInsert, so on every call dapData's insert command is left
        ' holding the last statement run here.
        cmdInsert.CommandText = strSQL
        Try
            cnnData.Open()
            iReturn = cmdInsert.ExecuteNonQuery()
        Catch ex As Exception
            iReturn = -1
            strMessage = ex.Message
        Finally
            cnnData.Close()
        End Try
        ExecuteSQL = iReturn
    End Function

    ''' <summary>
    ''' An empty strWhere selects every row of 员工信息; otherwise it is appended verbatim as the
    ''' condition.
    ''' </summary>
    Public Function GetDsCZY(ByVal strWhere As String) As DataSet

        If strWhere = "" Then
            GetDsCZY = GetDataSet("select * from 员工信息 ", "员工信息")
        Else
            GetDsCZY = GetDataSet("select * from 员工信息 where " + strWhere, "员工信息")
        End If

    End Function

    '返回员工信息数据集合

    Public Function GetDsRYXX(ByVal strWhere As String, ByVal strFieldList As String) As DataSet
        ' Chooses among four queries. An empty strFieldList selects all columns; otherwise it is
        ' inserted verbatim as the column list, so "a,b" with condition "c=1" gives select a,b
        ' from 员工信息 where c=1.
        If strWhere = "" Then
            If strFieldList = "" Then
                GetDsRYXX = GetDataSet("select * from 员工信息 ", "员工信息")
            Else
                GetDsRYXX = GetDataSet("select " + strFieldList + " from 员工信息 ", "员工信息")
            End If
        Else
            If strFieldList = "" Then
                GetDsRYXX = GetDataSet(" select * from 员工信息 where " + strWhere, "员工信息")
            Else
                GetDsRYXX = GetDataSet("select " + strFieldList + " from 员工信息 where " + strWhere, "员工信息")
            End If
        End If
    End Function

    '返回参数表的数据集合

    Public Function GetDsCSB(ByVal sTypeName As String) As DataSet
        Dim strSQL As String
        ' Doubling single quotes keeps the value inside the literal: a'b becomes 'a''b'.
        strSQL = " select CS_TypeName,CS_ParaName,CS_ParaCode,CS_Memo from 参数表 where CS_TypeName='" + Replace(sTypeName, "'", "''") + "'"
        GetDsCSB = GetDataSet(strSQL, "参数表")
    End Function

    '返回代码表的数据集合

    Public Function GetDsDMB(ByVal sTypeName As String) As DataSet
        Dim strSQL As String
        strSQL = " select * from 代码表 where 类型='" + Replace(sTypeName, "'", "''") + "'"
        GetDsDMB = GetDataSet(strSQL, "代码表")
    End Function

    '返回菜单类型的数据集合

    Public Function GetDsMenuCat(ByVal sXMMC As String, ByVal sCat1 As String, ByVal sCat2 As String) As DataSet
        Dim strSQL As String
        ' Drill-down over the menu levels, where each non-empty argument moves one level deeper.
        ' With no project name it lists the distinct 项目名称; a project lists its CATTITLE1 values;
        ' adding sCat1 lists CATTITLE2; adding sCat2 lists CATTITLE3. Once an earlier argument is
        ' empty, later ones are ignored.
        If sXMMC = "" Then
            strSQL = " select distinct 项目名称 from Sys_menu "
            GetDsMenuCat = GetDataSet(strSQL, "Sys_menu")
        Else
            If sCat1 = "" Then
                strSQL = " select distinct CATTITLE1 from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "'"
                GetDsMenuCat = GetDataSet(strSQL, "Sys_menu")
            Else
                If sCat2 = "" Then
                    strSQL = " select distinct CATTITLE2 from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "' and CATTITLE1='" + Replace(sCat1, "'", "''") + "'"
                    GetDsMenuCat = GetDataSet(strSQL, "Sys_menu")
                Else
                    strSQL = " select distinct CATTITLE3 from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "' and CATTITLE1='" + Replace(sCat1, "'", "''") + "' and CATTITLE2='" + Replace(sCat2, "'", "''") + "'"
                    GetDsMenuCat = GetDataSet(strSQL, "Sys_menu")
                End If
            End If
        End If
    End Function

    '返回菜单菜单列表的数据集合

    Public Function GetDsMenuList(ByVal sXMMC As String, ByVal sCat1 As String, ByVal sCat2 As String, ByVal sCat3 As String) As DataSet
        Dim strSQL As String
        ' Always returns distinct RESTITLE values, filtered by as many leading levels as are
        ' non-empty. With sXMMC and sCat1 set and sCat2 empty, it filters on 项目名称 and CATTITLE1
        ' and ignores sCat3.
        If sXMMC = "" Then
            strSQL = " select distinct RESTITLE from Sys_menu "
            GetDsMenuList = GetDataSet(strSQL, "Sys_menu")
        Else
            If sCat1 = "" Then
                strSQL = " select distinct RESTITLE from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "'"
                GetDsMenuList = GetDataSet(strSQL, "Sys_menu")
            Else
                If sCat2 = "" Then
                    strSQL = " select distinct RESTITLE from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "' and CATTITLE1='" + Replace(sCat1, "'", "''") + "'"
                    GetDsMenuList = GetDataSet(strSQL, "Sys_menu")
                Else
                    If sCat3 = "" Then
                        strSQL = " select distinct RESTITLE from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "' and CATTITLE1='" + Replace(sCat1, "'", "''") + "' and CATTITLE2='" + Replace(sCat2, "'", "''") + "'"
                        GetDsMenuList = GetDataSet(strSQL, "Sys_menu")
                    Else
                        strSQL = " select distinct RESTITLE from Sys_menu where 项目名称='" + Replace(sXMMC, "'", "''") + "' and CATTITLE1='" + Replace(sCat1, "'", "''") + "' and CATTITLE2='" + Replace(sCat2, "'", "''") + "' and CATTITLE3='" + Replace(sCat3, "'", "''") + "'"
                        GetDsMenuList = GetDataSet(strSQL, "Sys_menu")
                    End If
                End If
            End If
        End If
    End Function

    '从数据库中获取一个数据集

    Public Function GetDs(ByVal cnnIn As OleDbConnection, ByVal dapIn As OleDbDataAdapter, ByVal dsIn As DataSet, Optional ByVal strWhere As String = "")
        ' Fills the caller's DataSet through the caller's adapter and connection. It borrows
        ' cnnData's connection string when one is set and otherwise keeps cnnIn's own, and returns
        ' dsIn itself or Nothing on failure.
        Dim strSource As String
        Dim strSelTbl As String
        'get the connection string which is set by configure database function previously.
        If cnnData.ConnectionString <> "" Then
            cnnIn.ConnectionString = cnnData.ConnectionString
        End If
        ' The select text is saved so a filter can be appended for this call only. "select * from
        ' T" with "a=1" runs as select * from T where a=1, so the saved text must not already
        ' contain a where clause.
        strSelTbl = dapIn.SelectCommand.CommandText '取得命令语句
        If strWhere <> "" Then
            dapIn.SelectCommand.CommandText = strSelTbl & " where " & strWhere
        End If

        Try
            cnnIn.Open()
            ' Fill adds rows to, or merges them with, whatever dsIn already holds, so a caller
            ' wanting only this result must clear it first.
            dapIn.Fill(dsIn)
            GetDs = dsIn
        Catch ex As Exception
            GetDs = Nothing
        Finally
            cnnIn.Close()
            ' Restoring in Finally stops filters from piling up on later calls, even when the fill
            ' throws.
            dapIn.SelectCommand.CommandText = strSelTbl '恢复原来的命令语句，已备后继调用
        End Try

    End Function

    ''' <summary>
    ''' Does the same fill as GetDs, then serializes the whole DataSet with BinaryFormatter into a
    ''' byte array, or returns Nothing on failure. The bytes can only be read back by deserializing
    ''' them with BinaryFormatter into a DataSet.
    ''' </summary>
    Public Function GetBinaryDs(ByVal cnnIn As OleDbConnection, ByVal dapIn As OleDbDataAdapter, ByVal dsIn As DataSet, Optional ByVal strWhere As String = "") As Byte()
        Dim strSource As String
        Dim strSelTbl As String
        'get the connection string which is set by configure database function previously.
        If cnnData.ConnectionString <> "" Then
            cnnIn.ConnectionString = cnnData.ConnectionString
        End If
        strSelTbl = dapIn.SelectCommand.CommandText '取得命令语句
        If strWhere <> "" Then
            dapIn.SelectCommand.CommandText = strSelTbl & " where " & strWhere
        End If

        Try
            Dim arrByte() As Byte
            Dim binF As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim msData As System.IO.MemoryStream
            cnnIn.Open()
            dapIn.Fill(dsIn)

            msData = New MemoryStream()
            binF = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            binF.Serialize(msData, dsIn)
            arrByte = msData.ToArray()
            GetBinaryDs = arrByte
        Catch ex As Exception
            GetBinaryDs = Nothing
        Finally
            cnnIn.Close()
            dapIn.SelectCommand.CommandText = strSelTbl '恢复原来的命令语句，已备后继调用
        End Try

    End Function

    '更新数据库中的一个数据集

    Public Function UpdateDs(ByVal cnnIn As OleDbConnection, ByVal dapIn As OleDbDataAdapter, ByVal dsIn As DataSet)
        ' Copies cnnData's connection string onto cnnIn even when it is empty, unlike GetDs and
        ' GetBinaryDs, and returns Nothing at once for a Nothing dataset.
        Dim strSource As String
        Dim strSelTbl As String
        'get the connection string which is set by configure database function previously.
        cnnIn.ConnectionString = cnnData.ConnectionString
        If dsIn Is Nothing Then
            UpdateDs = Nothing
            Exit Function
        End If

        Try
            cnnIn.Open()
            ' Sends each added, changed or deleted row through dapIn's insert, update or delete
            ' command, so the caller must have set those up. A row error throws and yields
            ' Nothing, and rows written before it stay written.
            dapIn.Update(dsIn) '更新数据集
            UpdateDs = dsIn
        Catch ex As Exception
            UpdateDs = Nothing
        Finally
            cnnIn.Close()
        End Try
    End Function

    '获取操作员编号，以序号类型TypeNum为参数
    Public Function GetCZID(ByVal sTypeNum As String) As String
        ' Delegates to the clsTComm instance created in the constructor.
        GetCZID = clsComm1.GetCZID(sTypeNum)
    End Function

End Class
