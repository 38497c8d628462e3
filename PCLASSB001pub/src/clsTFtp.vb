Imports System.IO
Imports System.Net

''' <summary>
''' FTP下载:Init 记下服务器、目录、用户、密码和端口,DownloadFile 把文件取到当前目录,
''' GetFileModiDate 取服务器上文件的修改时间(yyyyMMddHHmmss)。
''' </summary>
Public Class clsTFtp
    Private strServer As String
    Private strPath As String
    Private strUser As String
    Private strPass As String
    ''' <summary>
    ''' The port is 21 until Init replaces it.
    ''' </summary>
    Private iPort As Integer = 21

    Public Sub Init(ByVal strServerIn As String, ByVal strPathIn As String, ByVal strUserIn As String, ByVal strPassIn As String, ByVal iPortIn As Integer)
        strServer = strServerIn
        strPath = strPathIn
        strUser = strUserIn
        strPass = strPassIn
        iPort = iPortIn
    End Sub

    Private Function GetRequest(ByVal strFileName As String, ByVal strMethod As String) As FtpWebRequest
        Dim req As FtpWebRequest = CType(WebRequest.Create("ftp://" & strServer & ":" & iPort & strPath & strFileName), FtpWebRequest)
        req.Credentials = New NetworkCredential(strUser, strPass)
        req.Method = strMethod
        req.UseBinary = True
        ' With KeepAlive off, the FTP connection closes after each response. That is why
        ' CloseConnection has nothing to do.
        req.KeepAlive = False
        Return req
    End Function

    '下载文件到当前目录
    Public Sub DownloadFile(ByVal strFileName As String)
        Using resp As WebResponse = GetRequest(strFileName, WebRequestMethods.Ftp.DownloadFile).GetResponse()
            ' File.Create uses the bare file name, so the file lands in the current working
            ' directory and replaces any existing file of that name.
            Using fs As FileStream = File.Create(strFileName)
                resp.GetResponseStream().CopyTo(fs)
            End Using
        End Using
    End Sub

    '服务器上文件的修改时间
    Public Function GetFileModiDate(ByVal strFileName As String) As String
        Using resp As FtpWebResponse = CType(GetRequest(strFileName, WebRequestMethods.Ftp.GetDateTimestamp).GetResponse(), FtpWebResponse)
            ' The 14-digit format makes timestamps sort and compare in time order as plain
            ' strings.
            Return resp.LastModified.ToString("yyyyMMddHHmmss")
        End Using
    End Function

    '每次请求各自连接,用完即关
    Public Sub CloseConnection()
    End Sub
End Class
