Imports System.IO

''' <summary>
''' 文本日志:每次调用在 LogFile 末尾追加一行(时间、类别、模块、用户、内容)。
''' </summary>
Public Class clsTLogFile
    ''' <summary>
    ''' Has to be set to a writable path before LogOper or LogErr is called.
    ''' </summary>
    Public LogFile As String

    ''' <summary>
    ''' Neither LogOper nor LogErr writes strMemo.
    ''' </summary>
    Public Sub LogOper(ByVal strSource As String, ByVal strUser As String, ByVal strMemo As String, ByVal strMsg As String)
        WriteLine("操作", strSource, strUser, strMsg)
    End Sub

    Public Sub LogErr(ByVal strSource As String, ByVal strUser As String, ByVal strMemo As String, ByVal strMsg As String)
        WriteLine("错误", strSource, strUser, strMsg)
    End Sub

    Private Sub WriteLine(ByVal strType As String, ByVal strSource As String, ByVal strUser As String, ByVal strMsg As String)
        Try
            ' Fields are tab-separated; any exception, such as a missing LogFile or a locked file,
            ' is swallowed so logging never reaches the caller.
            File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & strType & vbTab & strSource & vbTab & strUser & vbTab & strMsg & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub
End Class
