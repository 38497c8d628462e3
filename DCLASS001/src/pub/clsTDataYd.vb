Option Strict On
Imports System.Data.OleDb
Namespace pub

#Region " =====clsTDataYd===== "
Public Class clsTDataYd
    Inherits PCLASS_B001.pub.clsTOleDbData
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example
    ''' O'Neil becomes O''Neil. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal strIn As String) As String
        If strIn Is Nothing Then
            Return strIn
        End If
        Return strIn.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Returns only rows whose type is 'news', with the listing columns and no content, ordered by
    ''' Cz_id descending.
    ''' </summary>
    Public Function GetDsXwList() As DataSet
        Return GetDataSet("select Cz_id,Topic,summ,url,cruser,crdate from ldxw where type='news' order by Cz_id desc ", "ldxw")
    End Function
    Public Function GetDsXw() As DataSet
        ' Each content value is cut to its first 25 characters and '...' is appended to every row,
        ' even when the content is already shorter. There is no order by, so row order is left to
        ' the database.
        Return GetDataSet("select Cz_id,Topic,summ,left(content,25)+'...' as content,url,cruser,crdate from ldxw where type='news'", "ldxw")
    End Function
    ''' <summary>
    ''' Looks up one entry by cz_id but also requires type 'news', so an ID belonging to a law, case
    ''' or study row gives an empty table.
    ''' </summary>
    Public Function GetDsXw(ByVal strCZID As String) As DataSet
        Return GetDataSet("select * from ldxw where type='news' and cz_id='" + SqlText(strCZID) + "'", "ldxw")
    End Function
    ''' <summary>
    ''' Same lookup as GetDsXw(strCZID) without the type filter, so it returns a row of any type
    ''' with that ID.
    ''' </summary>
    Public Function GetDsAny(ByVal strCZID As String) As DataSet
        Return GetDataSet("select * from ldxw where cz_id='" + SqlText(strCZID) + "'", "ldxw")
    End Function
    ''' <summary>
    ''' Type is always 'news' and cruser is always 'guest'. crdate comes from the web server's
    ''' clock, formatted by the current culture and parsed back by the database's cdate, so the two
    ''' must agree on the date format.
    ''' </summary>
    Public Function AppendNews(ByVal strCZID As String, ByVal strTopic As String, ByVal strSumm As String, ByVal strContent As String, ByVal strUrl As String) As Integer
        Dim strSql As String
        strSql = "insert into ldxw (CZ_ID,type,topic,summ,content,url,cruser,crdate) values ('" + SqlText(strCZID) + "','news','" + SqlText(strTopic) + "','" _
        + SqlText(strSumm) + "','" + SqlText(strContent) + "','" + SqlText(strUrl) + "','guest',cdate('" + Date.Now.ToString + "'))"
        Return ExecuteSQL(strSql)
    End Function
    ''' <summary>
    ''' 报告编号 is always the fixed text '00-0000-00-000'. 报告日期 and 操作时间 each read Date.Now separately,
    ''' so the two can differ slightly. The 报告日期 string carries a trailing space inside cdate.
    ''' </summary>
    Public Function AppendWtSB(ByVal strCZID As String, ByVal strSBDW As String, ByVal strSBRY As String, ByVal strJLRY As String, ByVal strTJBB As String, _
    ByVal strXMMC As String, ByVal strMKWZ As String, ByVal strCKZY As String, ByVal strWTMS As String, ByVal strCZY As String, ByVal strXGZT As String) As Integer
        Dim strSql As String
        strSql = "insert into 问题处理表 (操作ID, 报告编号, 报告日期, 申报单位, 申报人员, 记录人员, 提交版本,项目名称, 模块位置, 窗口资源, 问题描述, 操作员, 操作时间, 修改状态) values ('" _
        + SqlText(strCZID) + "','00-0000-00-000', cdate('" + Date.Now.ToString + " '),'" + SqlText(strSBDW) + "','" + SqlText(strSBRY) + "','" + SqlText(strJLRY) + "','" + SqlText(strTJBB) + "','" _
        + SqlText(strXMMC) + "','" + SqlText(strMKWZ) + "','" + SqlText(strCKZY) + "','" + SqlText(strWTMS) + "','" + SqlText(strCZY) + "',cdate('" + Date.Now.ToString + "'),'" + SqlText(strXGZT) + "')"
        Return ExecuteSQL(strSql)
    End Function
    ''' <summary>
    ''' Overwrites every user-editable column of the row matching 操作ID. 报告编号, 报告日期 and 操作时间 are left
    ''' as stored. An ID with no match changes nothing.
    ''' </summary>
    Public Function UpdateWtSB(ByVal strCZID As String, ByVal strSBDW As String, ByVal strSBRY As String, ByVal strJLRY As String, ByVal strTJBB As String, _
       ByVal strXMMC As String, ByVal strMKWZ As String, ByVal strCKZY As String, ByVal strWTMS As String, ByVal strCZY As String, ByVal strXGZT As String) As Integer
        Dim strSql As String
        strSql = "update 问题处理表 set 申报单位 ='" _
        + SqlText(strSBDW) + "',申报人员='" + SqlText(strSBRY) + "',记录人员='" + SqlText(strJLRY) + "',提交版本='" + SqlText(strTJBB) + "',项目名称='" _
        + SqlText(strXMMC) + "',模块位置='" + SqlText(strMKWZ) + "',窗口资源='" + SqlText(strCKZY) + "',问题描述='" + SqlText(strWTMS) + "',操作员='" + SqlText(strCZY) + "',修改状态='" + SqlText(strXGZT) + "' where 操作ID='" + SqlText(strCZID) + "'"
        Return ExecuteSQL(strSql)
    End Function
    ''' <summary>
    ''' Deletes by CZ_ID only, so a row of any type with that ID is removed, not just news.
    ''' </summary>
    Public Function DeleteNews(ByVal strCZID As String) As Integer
        Dim strSql As String
        strSql = "delete from ldxw where  CZ_ID='" + SqlText(strCZID) + "'"
        Return ExecuteSQL(strSql)
    End Function
End Class
#End Region

End Namespace
