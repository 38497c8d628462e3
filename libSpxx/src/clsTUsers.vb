Imports PCLASS_B001.pub

Public Class clsTUsers
    Public DbType As EnumDbType
    ''' <summary>
    ''' Late-bound helper; the code here expects it to expose cnnData, GetDataSet(sql, tableName)
    ''' and ExecuteSQL(sql), so init must run before any other member is used.
    ''' </summary>
    Dim DataMe As Object
    Sub init(ByVal DbTypeIn As EnumDbType, _
            ByVal DataMeIn As Object)
        DbType = DbTypeIn
        DataMe = DataMeIn
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value stays inside its SQL string literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal strIn As String) As String
        Return Replace(strIn, "'", "''")
    End Function

    ''' <summary>
    ''' The Return value is read before Finally closes the connection, so the caller gets the state
    ''' just after the Open attempt, not the closed state.
    ''' </summary>
    Public Function GetDbState() As Integer
        Try
            DataMe.cnnData.Open()
            Return DataMe.cnnData.State
        Catch ex As Exception
            Return DataMe.cnnData.State
        Finally
            DataMe.cnnData.Close()
        End Try
    End Function

    ''' <summary>
    ''' Field order matches the column order that the positional insert in AddUser writes: ID, name,
    ''' description, group, password, enable flag.
    ''' </summary>
    Public Structure struUser
        Dim strID As String
        Dim strName As String
        Dim strDesc As String
        Dim strGroup As String
        Dim strPwd As String
        Dim bEnable As Boolean
    End Structure


    ''' <summary>
    ''' struTmp is passed by value, so the caller's copy is untouched and only the returned copy
    ''' holds the row. Null columns become "" or False. Any exception is swallowed and the fields
    ''' filled so far are returned.
    ''' </summary>
    Public Function ToStructure(ByVal rowIn As dsUser.USERSRow, ByVal struTmp As struUser) As struUser
        Try
            struTmp.strID = rowIn.USER_ID
            If Not rowIn.IsUSER_NAMENull Then
                struTmp.strName = rowIn.USER_NAME
            Else
                struTmp.strName = ""
            End If
            If Not rowIn.IsUSER_PWDNull Then
                struTmp.strPwd = rowIn.USER_PWD
            Else
                struTmp.strPwd = ""
            End If
            If Not rowIn.IsUSER_DESCNull Then
                struTmp.strDesc = rowIn.USER_DESC
            Else
                struTmp.strDesc = ""
            End If
            If Not rowIn.IsGROUP_NAMENull Then
                struTmp.strGroup = rowIn.GROUP_NAME
            Else
                struTmp.strGroup = ""
            End If
            If Not rowIn.IsIS_ENABLENull Then
                struTmp.bEnable = CBool(rowIn.IS_ENABLE)
            Else
                struTmp.bEnable = False
            End If
        Catch ex As Exception
        End Try
        Return struTmp
    End Function


    Public Function GetUserList() As dsUser
        Dim ds As New dsUser
        Dim strSql As String

        strSql = "select * from USERS"
        ' Merging into a new typed dsUser lets callers reach the rows through the USERS table.
        ds.Merge(DataMe.GetDataSet(strSql, "USERS"))
        Return (ds)
    End Function

    Public Function GetUserGroupList() As dsUser
        Dim ds As New dsUser
        Dim strSql As String

        strSql = "select * from USERGROUP"
        ds.Merge(DataMe.GetDataSet(strSql, "USERGROUP"))
        Return (ds)
    End Function

    ''' <summary>
    ''' Positional insert with no column list, so the USERS columns must be in this order. Group is
    ''' left empty and the account is enabled as 'True'.
    ''' </summary>
    Public Function AddUser(ByVal strUserID As String, ByVal strFullName As String, _
    ByVal strDesc As String, ByVal strPass As String) As Integer
        Dim strSql As String

        strSql = "insert into users values('" + SqlText(strUserID) + "','" + _
        SqlText(strFullName) + "','" + SqlText(strDesc) + "','','" + _
        SqlText(strPass) + "','True')"
        Return (DataMe.ExecuteSQL(strSql))
    End Function

    Public Function AddUser(ByRef struUserIn As struUser) As Integer
        Dim strSql As String

        strSql = "insert into users values('" + SqlText(struUserIn.strID) + "','" + _
        SqlText(struUserIn.strName) + "','" + SqlText(struUserIn.strDesc) + "','" + _
        SqlText(struUserIn.strGroup) + "','" + SqlText(struUserIn.strPwd) + "','" + _
        CStr(struUserIn.bEnable) + "')"
        Return (DataMe.ExecuteSQL(strSql))
    End Function

    Public Function DelUser(ByVal strUserID As String) As Integer
        Dim strSql As String

        ' The ExecuteSQL result is returned unchanged, as in the other write methods.
        strSql = "delete from  USERS where USER_ID='" + SqlText(strUserID) + "'"
        Return (DataMe.ExecuteSQL(strSql))
    End Function

    Public Function PassChg(ByVal strUserId As String, ByVal strNewPass As String) As Integer
        Dim strSql As String

        strSql = "update users set user_pwd='" + SqlText(strNewPass) + "' where user_id='" & SqlText(strUserId) & _
        "'"
        Return (DataMe.ExecuteSQL(strSql))
    End Function

    ''' <summary>
    ''' A row matches only when both ID and password are equal. On a match struUserIn is filled by
    ''' reference and True is returned. No match or any exception gives False.
    ''' </summary>
    Public Function CheckPass(ByRef struUserIn As struUser, ByVal strUserId As String, ByVal strPass As String) As Boolean
        Dim ds As New dsUser
        Dim strSql As String
        Dim user As dsUser.USERSRow
        Try

            strSql = "select * from USERS where USER_ID='" + SqlText(strUserId) + "' and USER_PWD='" + SqlText(strPass) + "'"
            ds.Merge(DataMe.GetDataSet(strSql, "USERS"))
            If ds.Tables(0).Rows.Count > 0 Then
                user = ds.USERS(0)
                With struUserIn
                .strID = user.USER_ID
                .strName = If(user.IsUSER_NAMENull, "", user.USER_NAME)
                .strDesc = If(user.IsUSER_DESCNull, "", user.USER_DESC)
                .strGroup = If(user.IsGROUP_NAMENull, "", user.GROUP_NAME)
                ' No null check is needed, because the query only matches rows whose password
                ' equals strPass.
                .strPwd = user.USER_PWD
                ' A null enable flag counts as enabled here, whereas ToStructure and GetUserProp
                ' treat null as disabled.
                If user.IsIS_ENABLENull Then
                    .bEnable = True
                Else
                    .bEnable = CBool(user.IS_ENABLE)
                End If
                End With
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills struUserIn by reference and also returns it. When the ID has no row, it comes back
    ''' unchanged.
    ''' </summary>
    Public Function GetUserProp(ByRef struUserIn As struUser, ByVal strUserId As String) As struUser
        Dim ds As New dsUser
        Dim strSql As String
        Dim user As dsUser.USERSRow

        strSql = "select * from USERS where USER_ID='" + SqlText(strUserId) + "'"
        ds.Merge(DataMe.GetDataSet(strSql, "USERS"))
        If ds.Tables(0).Rows.Count > 0 Then
            user = ds.USERS(0)
            struUserIn.strID = user.USER_ID
            If Not user.IsUSER_NAMENull Then
                struUserIn.strName = user.USER_NAME
            Else
                struUserIn.strName = ""
            End If
            If Not user.IsUSER_DESCNull Then
                struUserIn.strDesc = user.USER_DESC
            Else
                struUserIn.strDesc = ""
            End If
            If Not user.IsGROUP_NAMENull Then
                struUserIn.strGroup = user.GROUP_NAME
            Else
                struUserIn.strGroup = ""
            End If
            If Not user.IsUSER_PWDNull Then
                struUserIn.strPwd = user.USER_PWD
            Else
                struUserIn.strPwd = ""
            End If
            If Not user.IsIS_ENABLENull Then
                ' Boolean.Parse accepts only "True" or "False" (case-insensitive, surrounding
                ' spaces allowed), and any other value throws out of this method because there is
                ' no Try here.
                struUserIn.bEnable = Boolean.Parse(user.IS_ENABLE)
            Else
                struUserIn.bEnable = False
            End If
            Return struUserIn
        Else
            Return struUserIn
        End If
    End Function


End Class
