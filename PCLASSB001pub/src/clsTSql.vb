''' <summary>
''' Runs SQL Server queries and commands through one shared SqlConnection, which the constructor
''' binds to the adapter's four commands and to cmdExeProc. ConnToSQLServer must set the connection
''' string first; while it is empty, the methods that use cnnData directly return Nothing or 0. Each
''' method that touches the database opens a connection only around its single call and closes it in
''' Finally, and most turn errors into Nothing or -1 instead of exceptions. Other methods build
''' INSERT statements from a DataRow, as literal SQL text or as a parameterized command, and compare
''' two DataSets by primary key.
''' </summary>
Public Class clsTSql
    Private cmdExeProc As New SqlClient.SqlCommand '用户执行存储过程语句
    Dim dsTemp As New DataSet
    Private cmdSelect As New SqlClient.SqlCommand '用于查询其它命令
    Private cmdInsert As New SqlClient.SqlCommand '用于插入数据
    Private cmdUpdate As New SqlClient.SqlCommand '用于更新数据
    Private cmdDelete As New SqlClient.SqlCommand '用于删除数据
    Public dapData As New SqlClient.SqlDataAdapter '用于填充DataSet
    Public cnnData As New SqlClient.SqlConnection '用于连接数据库
    Public TempPath As String = System.IO.Path.GetTempPath
    Public SavePath As String
    ''' <summary>
    ''' Both GetCZID overloads only forward to this instance.
    ''' </summary>
    Dim clsComm1 As New clsTComm
    ''' <summary>
    ''' Every command shares cnnData, so setting cnnData.ConnectionString later in ConnToSQLServer
    ''' takes effect for all of them at once.
    ''' </summary>
    Sub New()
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
    Sub ConnToSQLServer(ByVal strServerName As String, ByVal strCatalog As String, ByVal strUserId As String, ByVal strPassword As String)
        '连接数据库
        Dim MySQLConnString As String
        ' Uses SQL Server authentication through uid/pwd. The connection is only configured here,
        ' not opened, so wrong values first surface at the Open inside a query method, where they
        ' are caught.
        MySQLConnString = "server=" & strServerName & ";database=" & strCatalog & ";uid=" & strUserId & ";pwd=" & strPassword
        cnnData.ConnectionString = MySQLConnString
    End Sub
    '执行SQL查询语句
    Public Function GetDataSet(ByVal strSQL As String, ByVal strTable As String) As DataSet
        Dim ds As New DataSet
        ' Exit Function returns Nothing here, the same result as a failed query.
        If cnnData.ConnectionString = "" Then Exit Function
        dapData.SelectCommand.CommandText = strSQL
        ds.Clear()
        Try
            cnnData.Open()
            ' Fill adds a table named strTable to ds. Any exception makes ds Nothing, and Close in
            ' Finally has no effect if Open had failed.
            dapData.Fill(ds, strTable)
        Catch err As Exception
            ds = Nothing
        Finally
            cnnData.Close()
        End Try
        Return ds
    End Function
    '执行SQL查询语句
    Public Function GetTopNDataSet(ByVal strSQL As String, ByVal strTable As String, ByVal TopN As Integer) As DataSet
        Dim ds As New DataSet
        If cnnData.ConnectionString = "" Then Exit Function
        ' Inserts TOP n after the first match only, and $0 keeps the original casing. For example,
        ' TopN 10 turns "select a from t" into "select TOP 10 a from t". The pattern has no word
        ' boundaries, so the first "select" letters anywhere in the text take the clause. TopN of
        ' 0 or less leaves the SQL unchanged and returns all rows.
        If TopN > 0 Then strSQL = New System.Text.RegularExpressions.Regex("SELECT", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace(strSQL, "$0 TOP " & TopN.ToString, 1)
        dapData.SelectCommand.CommandText = strSQL
        ds.Clear()
        Try
            cnnData.Open()
            dapData.Fill(ds, strTable)
        Catch err As Exception
            ds = Nothing
        Finally
            cnnData.Close()
        End Try
        Return ds
    End Function
    '执行SQL Insert,Delete,Update,Create....等语句 
    Public Function ExecuteSQL(ByVal strSQL As String) As Integer '返回受影响的行数，出错返回-1
        ' With no connection string this returns 0, the same value as a statement that affected no
        ' rows.
        If cnnData.ConnectionString = "" Then Exit Function
        Dim res As Integer
        Dim insert As New SqlClient.SqlCommand(strSQL, cnnData)
        ' Runs through the adapter's shared cmdInsert, so this text replaces
        ' dapData.InsertCommand's text and would also be used by any later dapData.Update.
        cmdInsert.CommandText = strSQL
        Try
            cnnData.Open()
            res = cmdInsert.ExecuteNonQuery()
        Catch err As Exception
            Dim strErr As String
            ' Any failure, including Open, yields -1.
            res = -1
            strErr = err.Message
        Finally
            cnnData.Close()
        End Try
        Return res
    End Function
    '从数据库中读取一个DataSet
    Function GetDs(ByVal cnnIn As SqlClient.SqlConnection, ByVal dapIn As SqlClient.SqlDataAdapter, ByVal dsIn As Object, Optional ByVal strWhere As String = "")
        ' The caller supplies its own connection and adapter. cnnIn takes this object's connection
        ' string only when one is set; otherwise it keeps its own.
        If cnnData.ConnectionString <> "" Then cnnIn.ConnectionString = cnnData.ConnectionString
        Dim strSaveSQL As String
        strSaveSQL = dapIn.SelectCommand.CommandText
        ' The saved SELECT must not already contain a WHERE. For example, "select * from t" with
        ' strWhere "id=1" becomes "select * from t where id=1".
        If strWhere <> "" Then
            dapIn.SelectCommand.CommandText = strSaveSQL & " where " & strWhere
        End If
        Try
            cnnIn.Open()
            ' dsIn is Object, so the Fill overload is chosen at run time, and the same filled
            ' object is returned.
            dapIn.Fill(dsIn)
            Return dsIn
            '转换成DataSet
        Catch ex As Exception
            Return Nothing
        Finally
            cnnIn.Close()
            ' Restores the saved SELECT text even after an error, so repeated calls never
            ' accumulate WHERE clauses on the caller's adapter.
            dapIn.SelectCommand.CommandText = strSaveSQL
        End Try
    End Function
    '按指定的Topnn个数,从数据库中读取一个DataSet
    Function GetTopNDs(ByVal cnnIn As SqlClient.SqlConnection, ByVal dapIn As SqlClient.SqlDataAdapter, ByVal dsIn As Object, ByVal TopN As Integer, Optional ByVal strWhere As String = "")
        If cnnData.ConnectionString <> "" Then cnnIn.ConnectionString = cnnData.ConnectionString
        Dim strSaveSQL As String
        strSaveSQL = dapIn.SelectCommand.CommandText
        Dim strSQL As String = strSaveSQL
        ' TOP is inserted before the WHERE is appended. For example, "select * from t", TopN 5 and
        ' "id>3" give "select TOP 5 * from t where id>3".
        If TopN > 0 Then strSQL = New System.Text.RegularExpressions.Regex("SELECT", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace(strSQL, "$0 TOP " & TopN.ToString, 1)
        If strWhere <> "" Then
            strSQL = strSQL & " where " & strWhere
        End If
        Try
            dapIn.SelectCommand.CommandText = strSQL
            cnnIn.Open()
            dapIn.Fill(dsIn)
            Return dsIn
            '转换成DataSet
        Catch ex As Exception
            Return Nothing
        Finally
            cnnIn.Close()
            dapIn.SelectCommand.CommandText = strSaveSQL
        End Try
    End Function
    '更新数据到数据库
    Function UpdateDs(ByVal cnnIn As SqlClient.SqlConnection, ByVal dapIn As SqlClient.SqlDataAdapter, ByVal dsIn As Object)
        ' Unlike GetDs, this copies the connection string even when it is empty.
        cnnIn.ConnectionString = cnnData.ConnectionString
        If Not (dsIn Is Nothing) Then
            Try
                cnnIn.Open()
                ' Sends the pending added, changed and deleted rows of dsIn through dapIn's own
                ' insert, update and delete commands. Returns dsIn on success and Nothing on any
                ' error.
                dapIn.Update(dsIn)
                Return dsIn
                '转换成DataSet
            Catch ex As Exception
                Return Nothing
            Finally
                cnnIn.Close()
            End Try
        Else
            Return Nothing
        End If
    End Function
    '以表示定义类型的代码为开始的日期
    Function GetCZID(ByVal sTypeNum As String) As String
        Return clsComm1.GetCZID(sTypeNum)
    End Function
    Function GetCZID(ByVal sTypeNum As String, ByVal iAdd As Integer) As String
        Return clsComm1.GetCZID(sTypeNum, iAdd)
    End Function
    '插入Dataset一行记录生成对应的insert sql语句
    Function GetDataRowToInsertSql(ByVal dsRowIn) As String
        Dim iFields As Integer
        Dim iField As Integer
        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim dtFieldTable As DataTable
        Dim strRes As String
        ' dsRowIn is untyped, so .Table and .Item are resolved at run time and the argument must
        ' behave like a DataRow.
        dtFieldTable = DirectCast(dsRowIn.Table, DataTable)
        strRes = "insert into " & dtFieldTable.TableName
        iFields = dtFieldTable.Columns.Count
        For iField = 0 To iFields - 1
            strFields = strFields & dtFieldTable.Columns(iField).ColumnName & ","
            System.Diagnostics.Debug.WriteLine(dtFieldTable.Columns(iField).ColumnName & ":" & dtFieldTable.Columns(iField).DataType.Name)
            strValues &= GetSqlValueFromDataType(dtFieldTable.Columns(iField), dsRowIn.Item(iField)) & ","
        Next
        ' Removes the trailing separator; a table with no columns yields empty parentheses.
        strFields = strFields.TrimEnd(Char.Parse(","))
        strValues = strValues.TrimEnd(Char.Parse(","))
        strRes = strRes & " (" & strFields & ") "
        strRes = strRes & " values "
        strRes = strRes & " (" & strValues & ") "
        Return strRes
    End Function
    '插入Dataset一行记录生成对应的insert sql语句,排除自增字段
    Function GetDataRowToInsertSql(ByVal dsRowIn As Object, ByVal strSeedField As String) As String
        Dim iFields As Integer
        Dim iField As Integer
        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim dtFieldTable As DataTable
        Dim strRes As String
        dtFieldTable = DirectCast(dsRowIn.Table, DataTable)
        strRes = "insert into " & dtFieldTable.TableName
        iFields = dtFieldTable.Columns.Count
        For iField = 0 To iFields - 1
            ' Skips the column whose name equals strSeedField, so the database can generate that
            ' value.
            If dtFieldTable.Columns(iField).ColumnName <> strSeedField Then
                strFields = strFields & dtFieldTable.Columns(iField).ColumnName & ","
                System.Diagnostics.Debug.WriteLine(dtFieldTable.Columns(iField).ColumnName & ":" & dtFieldTable.Columns(iField).DataType.Name)
                strValues &= GetSqlValueFromDataType(dtFieldTable.Columns(iField), dsRowIn.Item(iField)) & ","
            End If
        Next
        strFields = strFields.TrimEnd(Char.Parse(","))
        strValues = strValues.TrimEnd(Char.Parse(","))
        strRes = strRes & " (" & strFields & ") "
        strRes = strRes & " values "
        strRes = strRes & " (" & strValues & ") "
        Return strRes
    End Function
    '获取DataColumn类型，生成对应的sql值
    Function GetSqlValueFromDataType(ByVal dtIn As DataColumn, ByVal value As Object)
        ' Picks a literal form from the column's .NET type name.
        Select Case dtIn.DataType.Name
            Case "String"
                ' Quotes are doubled so the text stays one literal. A DBNull value concatenated
                ' with "" gives '', an empty string rather than NULL.
                Return "'" & CStr(value & "").Replace("'", "''") & "'"
            Case "Boolean"
                If value Is System.DBNull.Value Then
                    Return "0"
                Else
                    ' Compared by late binding against "False"; any other non-null value gives 1.
                    If value = "False" Then
                        Return "0"
                    Else
                        Return "1"
                    End If
                End If
            Case "DateTime"
                If value Is System.DBNull.Value Then
                    Return "'1900-01-01'"
                Else
                    ' The date is written in the default string form of the current culture.
                    Return "'" & value & "'"
                End If
            Case Else
                If value Is System.DBNull.Value Then
                    Return 0
                Else
                    ' Non-null values are returned as the raw object and are concatenated into the
                    ' SQL by the caller's &.
                    Return value
                End If
        End Select
    End Function
    '获取DataColumn类型，生成对应的参数值
    Private Function GetParamValueFromDataType(ByVal dtIn As DataColumn, ByVal value As Object) As Object
        ' Uses the same null defaults as GetSqlValueFromDataType, but returns typed values for
        ' parameters, so no quoting or escaping is needed.
        Select Case dtIn.DataType.Name
            Case "String"
                Return CStr(value & "")
            Case "Boolean"
                If value Is System.DBNull.Value Then
                    Return 0
                Else
                    If value = "False" Then
                        Return 0
                    Else
                        Return 1
                    End If
                End If
            Case "DateTime"
                If value Is System.DBNull.Value Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return value
                End If
            Case Else
                If value Is System.DBNull.Value Then
                    Return 0
                Else
                    Return value
                End If
        End Select
    End Function
    '按Dataset一行记录执行带参数的insert语句,可排除自增字段
    Private Function ExecuteInsertRow(ByVal dsRowIn As Object, ByVal strSeedField As String) As Integer
        If cnnData.ConnectionString = "" Then Return 0
        Dim dtFieldTable As DataTable = DirectCast(dsRowIn.Table, DataTable)
        Dim cmd As New SqlClient.SqlCommand()
        cmd.Connection = cnnData
        Dim strFields As String = ""
        Dim strValues As String = ""
        Dim iField As Integer
        For iField = 0 To dtFieldTable.Columns.Count - 1
            Dim col As DataColumn = dtFieldTable.Columns(iField)
            ' When strSeedField is Nothing, every column is included.
            If strSeedField Is Nothing OrElse col.ColumnName <> strSeedField Then
                strFields &= col.ColumnName & ","
                ' Parameters are named by column index, so skipping the seed column leaves a gap.
                ' For example, a seed at index 0 gives @p1,@p2.
                strValues &= "@p" & iField.ToString & ","
                ' AddWithValue infers each parameter's SQL type from the converted value.
                cmd.Parameters.AddWithValue("@p" & iField.ToString, GetParamValueFromDataType(col, dsRowIn.Item(iField)))
            End If
        Next
        strFields = strFields.TrimEnd(Char.Parse(","))
        strValues = strValues.TrimEnd(Char.Parse(","))
        cmd.CommandText = "insert into " & dtFieldTable.TableName & " (" & strFields & ")  values  (" & strValues & ") "
        Dim res As Integer
        Try
            cnnData.Open()
            res = cmd.ExecuteNonQuery()
        Catch err As Exception
            ' Any failure, including a constraint violation, gives -1 instead of an exception.
            res = -1
        Finally
            cnnData.Close()
        End Try
        Return res
    End Function
    '插入数据
    Function InsertData(ByVal dsRowIn) As Integer
        Dim iRes As Integer
        Try
            ' iRes starts at 0, so this is plain assignment. The Try also catches errors raised
            ' outside ExecuteInsertRow's own Try, such as an argument without .Table, and returns
            ' -1 for them.
            iRes += ExecuteInsertRow(dsRowIn, Nothing)
        Catch ex As Exception
            iRes = -1
        End Try
        Return iRes
    End Function
    '排除自增字段,插入数据
    Function InsertData(ByVal dsRowIn As Object, ByVal strSeedField As String) As Integer
        Dim iRes As Integer
        Try
            iRes += ExecuteInsertRow(dsRowIn, strSeedField)
        Catch ex As Exception
            iRes = -1
        End Try
        Return iRes
    End Function
    '从指定的表和Key及值,返回一个数组000
    '获取指定的表的值。方法：GetKeyValues定义：function(strTableName as string, strKeyName as string) as array
    Function GetKeyValues(ByVal strTableName As String, ByVal strKeyName As String) As Array
        Dim ds As New DataSet
        If cnnData.ConnectionString = "" Then Exit Function
        Dim iCount As Integer
        Dim strSQL As String = "select " & strKeyName & " from " & strTableName
        Dim strReturn As Array
        dapData.SelectCommand.CommandText = strSQL
        ds.Clear()
        Try
            cnnData.Open()
            dapData.Fill(ds, strTableName)
            ' The result stays Nothing when the query returns no rows or fails before the array is
            ' created.
            If ds.Tables(0).Rows.Count > 0 Then
                strReturn = Array.CreateInstance(GetType(String), ds.Tables(0).Rows.Count)
                For iCount = 0 To ds.Tables(0).Rows.Count - 1
                    ' CStr turns each row's first column into text, whatever its type.
                    strReturn(iCount) = CStr(ds.Tables(0).Rows(iCount).Item(0))
                Next
            End If
        Catch err As Exception
            ds = Nothing
        Finally
            cnnData.Close()
        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Removes from dsA's first table each row whose primary key equals the first column of a row
    ''' in dsB's first table. Rows.Find needs a single-column primary key on dsA's table. dsA is
    ''' changed in place, and Remove drops rows outright instead of marking them deleted.
    ''' </summary>
    Function InA_NotInB(ByVal dsA As DataSet, ByVal dsB As DataSet) As DataSet
        Dim iFor As Integer
        Dim irows As Integer = dsB.Tables(0).Rows.Count
        For iFor = 0 To irows - 1
            Dim rowA As DataRow = dsA.Tables(0).Rows.Find(dsB.Tables(0).Rows(iFor).Item(0))
            If Not IsNothing(rowA) Then dsA.Tables(0).Rows.Remove(rowA)
        Next
        Return dsA
    End Function
    '返回大DS中存在小DS中的行,源于from Big DS 与 小DS 主键相等取回大DS存在的行
    Function InA_AndInB(ByVal dsA As DataSet, ByVal dsB As DataSet) As DataSet
        Dim dsC As New DataSet
        ' The copy keeps dsA's schema and primary key; clearing it leaves an empty table with the
        ' same shape.
        dsC = dsA.Copy
        dsC.Tables(0).Rows.Clear()
        Dim iFor As Integer
        Dim irows As Integer = dsB.Tables(0).Rows.Count
        For iFor = 0 To irows - 1
            Dim rowA As DataRow = dsA.Tables(0).Rows.Find(dsB.Tables(0).Rows(iFor).Item(0))
            ' Adds copies of the matching rows in dsB's order. Because the copy keeps dsA's
            ' primary key, a key that appears twice in dsB makes the second Add throw.
            If Not IsNothing(rowA) Then dsC.Tables(0).Rows.Add(rowA.ItemArray)
        Next
        Return dsC
    End Function
End Class
