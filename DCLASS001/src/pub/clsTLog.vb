Option Strict On
Option Explicit On
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace pub
#Region " =====clsTLog===== "
''' <summary>
''' Sends operation, error and data-change entries to the log web service under the user's name. The
''' name is looked up through its own clsTUser.
''' </summary>
Public Class clsTLog
    Private sUser As New clsTUser
    Public Sub New()
        svLog = New srvLog.S_LOG()
    End Sub

    ''' <summary>
    ''' Logs only on a page's first request. A comma and the session ID are appended to the message,
    ''' so "打开" is logged as "打开," followed by the session ID.
    ''' </summary>
    Public Sub FormLoginLog(ByVal frmIn As Page, ByVal frmName As String, ByVal strLogMsg As String)
        '******************************
        '* 说明：
        '* 该函数目前用于记录操作和查询结果
        '* 语法：
        '* LogOper("函数说明","操作人员","操作说明")
        '******************************
        Dim Uinfo As New srvSess.UserInfo
        If Not frmIn.IsPostBack Then
            Uinfo = sUser.GetUserState(CType(frmIn.Session.Item("USERID"), String))
            strLogMsg += "," + frmIn.Session.SessionID
            ' VB's = treats a Nothing string as equal to "", so a visitor without USERID, or with
            ' an empty stored state, is logged as GUEST.
            If Uinfo.SessionID = "" Then
                '************************
                ' 未登陆用户
                '************************
                svLog.LogOper(frmName, "GUEST", strLogMsg)
            Else
                svLog.LogOper(frmName, Uinfo.用户名, strLogMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as FormLoginLog but writes through LogErr. Errors raised during a postback are
    ''' therefore not recorded.
    ''' </summary>
    Public Sub FormErrorLog(ByVal frmIn As Page, ByVal frmName As String, ByVal strLogMsg As String)
        '************************
        '* 该函数提供程序出错时，记录错误
        '* 语法：
        '* LogErr("函数说明","操作人员","操作说明")
        '************************
        Dim Uinfo As New srvSess.UserInfo
        If Not frmIn.IsPostBack Then
            Uinfo = sUser.GetUserState(CType(frmIn.Session.Item("USERID"), String))
            strLogMsg += "," + frmIn.Session.SessionID
            If Uinfo.SessionID = "" Then
                '************************
                ' 未登陆用户
                '************************
                svLog.LogErr(frmName, "GUEST", strLogMsg)
            Else
                svLog.LogErr(frmName, Uinfo.用户名, strLogMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow again, writing through LogData. It is meant for inserts, updates and deletes, and
    ''' records nothing on a postback.
    ''' </summary>
    Public Sub FormDataLog(ByVal frmIn As Page, ByVal frmName As String, ByVal strLogMsg As String)
        '************************
        '* 该函数记录数据库修改日志，主要针对三种操作
        '* 即：删除、修改、新增
        '************************
        Dim Uinfo As New srvSess.UserInfo
        If Not frmIn.IsPostBack Then
            Uinfo = sUser.GetUserState(CType(frmIn.Session.Item("USERID"), String))
            strLogMsg += "," + frmIn.Session.SessionID
            If Uinfo.SessionID = "" Then
                '************************
                ' 未登陆用户
                '************************
                svLog.LogData(frmName, "GUEST", strLogMsg)
            Else
                svLog.LogData(frmName, Uinfo.用户名, strLogMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs no page: it always logs under SYSTEM, adds no session ID and also runs on postbacks.
    ''' </summary>
    Public Sub AppLog(ByVal strMsg As String, ByVal strLogMsg As String)
        svLog.LogOper(strMsg, "SYSTEM", strLogMsg)
    End Sub

End Class
#End Region '系统日志部分

End Namespace
