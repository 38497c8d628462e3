Imports System.Data.OleDb
Imports System.Data
Imports System.IO

''' <summary>
''' Holds one OleDb connection and adapter for an Access database, shared by the query methods; each
''' call opens the connection and closes it in Finally, so no method leaves it open.
''' </summary>
Public Class clsTMdb
    Dim cmdExeProc As New OleDbCommand
    Dim dsTemp As New DataSet

    Public dapData As New OleDbDataAdapter
    Public cnnData As New OleDbConnection
    Public TempPath As String = Path.GetTempPath
    Public SavePath As String
    Dim cmdSelect As New OleDbCommand
    Dim cmdInsert As New OleDbCommand
    Dim cmdUpdate As New OleDbCommand
    Dim cmdDelete As New OleDbCommand
    Dim clsComm1 As New clsTComm


    ''' <summary>
    ''' All four adapter commands and cmdExeProc point at cnnData, so the connection string set once
    ''' by ConnToAccess is enough for GetDataSet, ExecuteSQL and GetKeyValues.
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
    ''' Only the connection string is set here and nothing is opened, so a bad path or password
    ''' first shows up as Nothing or -1 from a later call.
    ''' </summary>
    Sub ConnToAccess(ByVal strFilename As String, ByVal strUserId As String, ByVal strPassword As String)
        Dim strConnection As String
        strConnection = "Provider=Microsoft.Jet.OLEDB.4.0" & _
            ";Persist Security Info=true" & _
            ";Data Source='" & strFilename & "'" & _
            ";User ID=" & strUserId & _
            ";jet OleDB:Database Password=" & strPassword


        cnnData.ConnectionString = strConnection
    End Sub
    ''' <summary>
    ''' Returns Nothing when no connection string is set or when Open or Fill throws; otherwise it
    ''' returns a new DataSet holding one table named strTable.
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

    Public Function GetTopNDataSet(ByVal strSQL As String, ByVal strTable As String, ByVal TopN As Integer) As DataSet
        ' Inserts " TOP n" after the first "SELECT", matched without regard to case and replaced
        ' once; with TopN 5, "select a from t" becomes "select TOP 5 a from t", and a TopN of 0 or
        ' less leaves the query unchanged.
        If TopN > 0 Then strSQL = New System.Text.RegularExpressions.Regex("SELECT", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace(strSQL, "$0 TOP " & TopN.ToString, 1)
        Return GetDataSet(strSQL, strTable)
    End Function

    ''' <summary>
    ''' Runs the statement through cmdInsert, which is also dapData.InsertCommand, so the adapter's
    ''' insert text is replaced; returns the affected-row count, -1 on any exception, or 0 when no
    ''' connection string is set.
    ''' </summary>
    Public Function ExecuteSQL(ByVal strSQL As String) As Integer
        If cnnData.ConnectionString = "" Then Exit Function
        Dim cmdQry As New OleDbCommand(strSQL, cnnData)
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
    ''' Fills a caller-owned adapter and dataset, first copying this object's connection string into
    ''' cnnIn when one is set; Finally restores the original SelectCommand text, so repeated calls
    ''' never pile up WHERE clauses.
    ''' </summary>
    Public Function GetDs(ByVal cnnIn As OleDbConnection, ByVal dapIn As OleDbDataAdapter, ByVal dsIn As Object, Optional ByVal strWhere As String = "") As Object
        Dim strSQL As String
        If Not cnnData.ConnectionString = "" Then

            cnnIn.ConnectionString = cnnData.ConnectionString
        End If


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
    ''' Works like GetDs but applies TOP before WHERE, so "select * from t" with TopN 10 and
    ''' strWhere "id&gt;3" becomes "select TOP 10 * from t where id&gt;3"; strSaveSQL restores the
    ''' adapter's text afterwards.
    ''' </summary>
    Public Function GetTopNDs(ByVal cnnIn As OleDbConnection, ByVal dapIn As OleDbDataAdapter, ByVal dsIn As Object, _
        ByVal TopN As Integer, Optional ByVal strWhere As String = "") As Object
        Dim strSQL As String
        If Not cnnData.ConnectionString = "" Then

            cnnIn.ConnectionString = cnnData.ConnectionString
        End If

        strSQL = dapIn.SelectCommand.CommandText
        Dim strSaveSQL As String = strSQL
        If TopN > 0 Then '如果topN大于0则取前TopN条记录
            strSQL = New System.Text.RegularExpressions.Regex("SELECT", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace(strSQL, "$0 TOP " & TopN.ToString, 1)
        End If
        If Not strWhere = "" Then
            strSQL = strSQL & " where " & strWhere
        End If

        Try
            dapIn.SelectCommand.CommandText = strSQL
            cnnIn.Open()

            dapIn.Fill(dsIn)
            Return dsIn

        Catch e As Exception
            Return Nothing
        Finally
            cnnIn.Close()
            dapIn.SelectCommand.CommandText = strSaveSQL

        End Try

    End Function

    ''' <summary>
    ''' Copies the connection string into cnnIn even when it is empty, then writes the changes
    ''' through the caller's adapter; returns Nothing when dsIn is Nothing or Update throws.
    ''' </summary>
    Public Function UpdateDs(ByVal cnnIn As OleDbConnection, ByVal dapIn As OleDbDataAdapter, ByVal dsIn As Object) As Object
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

    Public Function GetCZID(ByVal sTypeNum As String) As String '生成标识编号
        Return clsComm1.GetCZID(sTypeNum)
    End Function
    Public Function GetCZID(ByVal sTypeNum As String, ByVal iSeed As Integer) As String
        Return clsComm1.GetCZID(sTypeNum, iSeed)
    End Function
    ''' <summary>
    ''' Builds an INSERT for one DataRow, reached late-bound through Table and Item, covering every
    ''' column in table order; columns Name (String) and Qty (Int32) holding O'Neil and 3 give
    ''' insert into T (Name,Qty) values ('O''Neil',3), apart from extra spaces.
    ''' </summary>
    Public Function GetDataRowToInsertSql(ByVal dsRowIn As Object) As String
        Dim dtIn As DataTable
        Dim iCol As Integer
        Dim strNameSql, strValueSql, strInsert As String
        Dim colCount As Integer
        strNameSql = ""
        strInsert = ""
        strValueSql = ""
        dtIn = dsRowIn.Table

        strInsert = "insert into " & dtIn.TableName
        colCount = dtIn.Columns.Count
        For iCol = 0 To colCount - 1


            strNameSql = strNameSql & dtIn.Columns(iCol).ColumnName & ","
            Debug.WriteLine(dtIn.Columns(iCol).ColumnName & ":" & dtIn.Columns(iCol).DataType.Name)
            strValueSql = strValueSql & GetSqlValueFromDataType(dtIn.Columns(iCol), dsRowIn.Item(iCol)) & ","

        Next
        ' Trims the comma left after the last item of each list; a table with no columns yields
        ' empty parentheses.
        strNameSql = strNameSql.TrimEnd(",")
        strValueSql = strValueSql.TrimEnd(",")
        strInsert = strInsert & " (" & strNameSql & ") "
        strInsert += " values "
        strInsert = strInsert & " (" & strValueSql & ") "
        Return strInsert
    End Function

    ''' <summary>
    ''' Turns a value into a SQL literal chosen by the column's .NET type name, so any type not
    ''' named here falls to Case Else and is returned unquoted.
    ''' </summary>
    Public Function GetSqlValueFromDataType(ByVal dtIn As DataColumn, ByVal value As Object) As Object
        Dim strFieldType As String
        strFieldType = dtIn.DataType.Name
        Select Case strFieldType
            Case "String"
                ' Each single quote is doubled inside the quoted string, so O'Neil becomes
                ' 'O''Neil'.
                Return "'" & Replace(value & "", "'", "''") & "'"
            Case "Boolean"
                If value Is DBNull.Value Then
                    Return "0"
                End If
                ' Boolean False maps to 0, and True or any other non-null value maps to 1.
                If value = "False" Then
                    Return "0"
                End If
                Return "1"
            Case "DateTime"
                If value Is DBNull.Value Then
                    ' A null date is written as the fixed literal '1900-01-01', and other dates
                    ' use their default string form inside quotes.
                    Return "'" & "1900-01-01" & "'"
                Else
                    Return "'" & value & "'"
                End If
            Case Else
                ' Null numbers and other non-string values become 0.
                If value Is DBNull.Value Then
                    Return 0
                End If
                Return value
        End Select


    End Function

    ''' <summary>
    ''' Returns ExecuteSQL's result (starting from 0), or -1 if building the SQL throws, for example
    ''' when dsRowIn has no Table or Item member.
    ''' </summary>
    Public Function InsertData(ByVal dsRowIn As Object) As Integer
        Dim strInsert As String
        Dim intReturn As Integer
        Try

            strInsert = GetDataRowToInsertSql(dsRowIn)
            If Not IsNothing(strInsert) Then
                intReturn += ExecuteSQL(strInsert)
            Else
                intReturn = -1
            End If
        Catch ex As Exception
            intReturn = -1
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Same as the one-argument InsertData, except that the column named strSeedField is left out
    ''' of the INSERT.
    ''' </summary>
    Public Function InsertData(ByVal dsRowIn As Object, ByVal strSeedField As String) As Integer
        Dim strInsert As String
        Dim intReturn As Integer
        Try

            strInsert = GetDataRowToInsertSql(dsRowIn, strSeedField)
            If Not IsNothing(strInsert) Then
                intReturn += ExecuteSQL(strInsert)
            Else
                intReturn = -1
            End If
        Catch ex As Exception
            intReturn = -1
        End Try
        Return intReturn
    End Function

    Public Function GetDataRowToInsertSql(ByVal dsRowIn As Object, ByVal strSeedField As String) As String
        Dim dtIn As DataTable
        Dim iCol As Integer
        Dim strNameSql, strValueSql, strInsert As String
        Dim colCount As Integer
        strNameSql = ""
        strInsert = ""
        strValueSql = ""
        dtIn = dsRowIn.Table

        strInsert = "insert into " & dtIn.TableName
        colCount = dtIn.Columns.Count
        For iCol = 0 To colCount - 1
            ' Only the column whose name exactly equals strSeedField is skipped; values are still
            ' read by iCol, so the remaining columns keep their own values.
            If Not dtIn.Columns(iCol).ColumnName = strSeedField Then '如果此列不会SeedField
                strNameSql = strNameSql & dtIn.Columns(iCol).ColumnName & ","
                Debug.WriteLine(dtIn.Columns(iCol).ColumnName & ":" & dtIn.Columns(iCol).DataType.Name)
                strValueSql = strValueSql & GetSqlValueFromDataType(dtIn.Columns(iCol), dsRowIn.Item(iCol)) & ","
            End If
        Next
        strNameSql = strNameSql.TrimEnd(",")
        strValueSql = strValueSql.TrimEnd(",")
        strInsert = strInsert & " (" & strNameSql & ") "
        strInsert += " values "
        strInsert = strInsert & " (" & strValueSql & ") "
        Return strInsert
    End Function

    ''' <summary>
    ''' Reads one column into a String array, one entry per row; returns Nothing when no connection
    ''' string is set, the table has no rows, or the query fails.
    ''' </summary>
    Public Function GetKeyValues(ByVal strTableName As String, ByVal strKeyName As String) As Array

        Dim ds As New DataSet
        Dim aryData As Array
        If cnnData.ConnectionString = "" Then Exit Function
        Dim strQuery As String
        strQuery = "select " & strKeyName & " from " & strTableName
        ' This uses the shared adapter, so it replaces the SelectCommand text left by GetDataSet.
        dapData.SelectCommand.CommandText = strQuery
        ds.Clear()
        Try
            Dim iRow As Integer
            cnnData.Open()
            dapData.Fill(ds, strTableName)
            If ds.Tables(0).Rows.Count > 0 Then
                aryData = Array.CreateInstance(GetType(String), ds.Tables(0).Rows.Count)
                For iRow = 0 To ds.Tables(0).Rows.Count - 1
                    ' CStr throws on a DBNull key; the array built so far is then returned, with
                    ' later entries left Nothing.
                    aryData(iRow) = CStr(ds.Tables(0).Rows(iRow).Item(0))
                Next
            End If
        Catch e As Exception
            ds = Nothing
        Finally
            cnnData.Close()
        End Try

        Return aryData

    End Function
End Class
