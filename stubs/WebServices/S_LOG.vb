' Stands in for the log web service S_LOG of DCLASS001 (proxy srvLog/S_LOG.vb): each call adds one line
' (time, kind, module, user, message, tab-separated) to the file named by the web.config key LogFile.
Imports System.IO
Imports System.Text
Imports System.Web.Services

<WebService([Namespace]:="http://tempuri.org/SrvLog/S_LOG")>
Public Class S_LOG
    Inherits WebService

    Private Shared ReadOnly Lock As New Object

    <WebMethod()>
    Public Sub LogOper(ByVal strModule As String, ByVal strUser As String, ByVal strMsg As String)
        Write("OPER", strModule, strUser, strMsg)
    End Sub

    <WebMethod()>
    Public Sub LogErr(ByVal strModule As String, ByVal strUser As String, ByVal strMsg As String)
        Write("ERR", strModule, strUser, strMsg)
    End Sub

    <WebMethod()>
    Public Sub LogData(ByVal strModule As String, ByVal strUser As String, ByVal strMsg As String)
        Write("DATA", strModule, strUser, strMsg)
    End Sub

    Private Shared Sub Write(ByVal strKind As String, ByVal ParamArray fields() As String)
        Dim line As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & strKind
        For Each s As String In fields
            line &= vbTab & If(s, "").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        Next
        SyncLock Lock
            File.AppendAllText(Db.LogFile(), line & vbLf, New UTF8Encoding(False))
        End SyncLock
    End Sub
End Class
