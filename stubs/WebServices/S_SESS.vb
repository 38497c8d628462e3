' Stands in for the session web service S_SESS of DCLASS001 (proxy srvSess/Reference.vb): keeps each
' user's state, as the page library sends it, under the cache id it is given, in this process.
Imports System.Collections.Generic
Imports System.Web.Services

<WebService([Namespace]:="http://tempuri.org/SrvUser/S_SESS")>
Public Class S_SESS
    Inherits WebService

    Private Shared ReadOnly States As New Dictionary(Of String, UserInfo)
    Private Shared ReadOnly StartTime As DateTime = Now
    Private Shared ReadOnly RunId As String = Guid.NewGuid().ToString("N")

    ''' <summary>Keeps the state under strCacheId, replacing what was kept; gives back the cache id.</summary>
    <WebMethod()>
    Public Function SetUserState(ByVal strCacheId As String, ByVal SessInfo As UserInfo) As String
        SyncLock States
            States(If(strCacheId, "")) = SessInfo
        End SyncLock
        Return strCacheId
    End Function

    ''' <summary>The state kept under strCacheId; for an unknown id an empty state (no SessionID), which the pages read as "not logged in".</summary>
    <WebMethod()>
    Public Function GetUserState(ByVal strCacheId As String) As UserInfo
        Dim info As UserInfo = Nothing
        SyncLock States
            States.TryGetValue(If(strCacheId, ""), info)
        End SyncLock
        Return If(info, New UserInfo())
    End Function

    ''' <summary>The server's own state: an id of this run, today's date, and when the service started.</summary>
    <WebMethod()>
    Public Function GetPubState() As PubSessionInfo
        Return New PubSessionInfo With {.SessionID = RunId, .mDate = Now.ToString("yyyy-MM-dd HH:mm:ss"),
            .mStartTime = StartTime.ToString("HH:mm:ss"), .mStartDate = StartTime.ToString("yyyy-MM-dd")}
    End Function
End Class

Public Class UserInfo
    Public SessionID As String
    Public 用户ID As String
    Public 用户名 As String
    Public 权限级别 As String
    Public 项目列表 As String
    Public 电子信箱 As String
    Public 移动电话 As String
    Public 单位电话 As String
    Public 单位 As String
    Public 用户操作ID As String
    Public 性别 As String
    Public 最后访问 As String
    Public 访问次数 As Integer
End Class

Public Class PubSessionInfo
    Public SessionID As String
    Public mDate As String
    Public mStartTime As String
    Public mStartDate As String
End Class
