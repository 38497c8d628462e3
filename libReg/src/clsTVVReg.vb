Imports System
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports PCLASS_B001

Public Class clsTVVReg
    Public DbType As PCLASS_B001.pub.EnumDbType
    ''' <summary>
    ''' Late-bound data-access object whose InsertData, ExecuteSQL, GetDataSet and cnnData members
    ''' are resolved at run time, so init must run before any other method.
    ''' </summary>
    Private DataMe As Object

    Public Sub init(ByVal DbTypeIn As PCLASS_B001.pub.EnumDbType, ByVal DataMeIn As Object)
        DbType = DbTypeIn
        DataMe = DataMeIn
    End Sub

    '根据客户号添加虚拟用户.
    Public Function InsertVVUser(ByVal rowVVUserIn As dsVVUser.VVUSERSRow) As Decimal
        ' A positive InsertData result counts as success; the new VV_ID is then read back by the
        ' row's CZ_ID through GetVVID, so if several rows share that CZ_ID the first one returned
        ' is used. Failure gives 0.
        If DataMe.InsertData(rowVVUserIn, "VV_ID") > 0 Then
            Return GetVVID(rowVVUserIn.CZ_ID)
        Else
            Return 0
        End If
    End Function

    '虚拟用户密码修改
    Public Function PassChg(ByVal strVVId As String, ByVal strNewVVPass As String) As Integer
        Dim strSQL As String

        ' Both values are quoted through SqlText. The result is whatever ExecuteSQL reports.
        strSQL = "update vvusers set vv_pwd='" + SqlText(strNewVVPass) + "' where vv_id='" & SqlText(strVVId) & "'"
        Return DataMe.ExecuteSQL(strSQL)
    End Function

    Public Function AddGrade(ByVal strVVId As String) As Integer
        Dim strSQL As String

        ' The id goes in unquoted after SqlNumber, so a non-numeric id such as "12a" yields
        ' "execute sp_add_grade NULL".
        strSQL = "execute sp_add_grade " & SqlNumber(strVVId)
        Return DataMe.ExecuteSQL(strSQL)
    End Function

    Public Function CheckPass(ByRef dsVVUserIn As dsVVUser, ByVal strVVId As String, ByVal strVVPass As String) As Boolean
        Try
            Dim strSQL As String

            strSQL = "select * from VVUSERS " + _
                 "where VV_ID='" + SqlText(strVVId) + "' " + _
                 "and VV_PWD='" + SqlText(strVVPass) + "'"
            ' Cleared before merging so rows from an earlier call cannot make a failed login look
            ' successful. Any exception returns False and may leave the dataset empty.
            dsVVUserIn.Clear()
            dsVVUserIn.Merge(DataMe.GetDataSet(strSQL, "VVUSERS"))
            ' A row here means both the id and the password matched.
            If dsVVUserIn.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '根据虚拟用户号取用户信息
    Public Function GetUserProp(ByRef dsVVUserIn As dsVVUser, ByVal strVVId As String) As dsVVUser
        Dim strSQL As String

        dsVVUserIn.Clear()
        ' Unlike PassChg and CheckPass, VV_ID is compared as an unquoted number here.
        strSQL = "select * from VVUSERS where VV_ID=" & SqlNumber(strVVId)
        dsVVUserIn.Merge(DataMe.GetDataSet(strSQL, "VVUSERS"))
        Return dsVVUserIn
    End Function

    '根据VVUSERNAME判断虚拟用户是否存在
    Public Function IsExistByUserName(ByVal strUsername As String) As Boolean
        Dim strSQL As String

        strSQL = "select * from VVUSERS where VV_NAME='" & SqlText(strUsername) & "'"
        Try
            ' A query error is reported the same as "not found".
            If DataMe.GetDataSet(strSQL, "VVUSERS").Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '根据VVPHONE判断虚拟用户是否存在
    Public Function IsExistByPhone(ByVal strPhone As String) As Boolean
        Dim strSQL As String

        strSQL = "select * from VVUSERS where VV_MOBILE='" & SqlText(strPhone) & "'"
        Try
            If DataMe.GetDataSet(strSQL, "VVUSERS").Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '根据客户号判断虚拟用户是否存在
    Public Function GetVVID(ByVal strCzId As String) As Decimal
        Dim strSQL As String
        Dim rowVVUser As dsVVUser.VVUSERSRow
        Dim dsVVUser As New dsVVUser
        ' CZ_ID is compared as quoted text.
        strSQL = "select * from VVUSERS where CZ_ID='" & SqlText(strCzId) & "'"
        dsVVUser.Merge(DataMe.GetDataSet(strSQL, "VVUSERS"))
        If Not IsNothing(dsVVUser) Then
            If dsVVUser.VVUSERS.Rows.Count > 0 Then
                ' Only the first matching row's VV_ID is returned.
                rowVVUser = dsVVUser.VVUSERS.Rows(0)
                Return rowVVUser.VV_ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    Public Function GetDbState() As Integer
        Try
            ' The state is read while the connection is open, or after a failed open, before
            ' Finally closes it, so the connection is never left open by this method.
            DataMe.cnnData.Open()
            Return DataMe.cnnData.State
        Catch ex As Exception
            Return DataMe.cnnData.State
        Finally
            DataMe.cnnData.Close()
        End Try
    End Function

    '字符串值中的单引号转义
    Private Function SqlText(ByVal strValue As String) As String
        ' Doubles each single quote, so O'Neil becomes O''Neil inside a quoted SQL literal.
        Return Replace(strValue, "'", "''")
    End Function

    '数值参数只允许数字
    Private Function SqlNumber(ByVal strValue As String) As String
        Dim decValue As Decimal
        Try
            ' Accepts spaces, sign, thousands separators and a decimal point in invariant culture,
            ' so " 1,234.50 " becomes "1234.50". Empty or unparsable input gives the literal NULL.
            decValue = Decimal.Parse(Trim(strValue), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture)
            Return decValue.ToString(Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Return "NULL"
        End Try
    End Function

End Class
