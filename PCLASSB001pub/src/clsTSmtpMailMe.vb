Imports System.Net
Imports System.Net.Mail

''' <summary>
''' SMTP发信:SmtpServer 为主机名(可带 :端口),chkSmtp 为真时用 smtpUserName/smtpPassWord 认证。
''' </summary>
Public Class clsTSmtpMailMe
    Public SmtpServer As String
    Public smtpUserName As String
    Public smtpPassWord As String
    Public chkSmtp As Boolean

    Public Function send(ByVal strFrom As String, ByVal strTo As String, ByVal strText As String) As Boolean
        ' A value such as "mail:587" splits into host and port. With no colon the port is 25, and
        ' a non-numeric port makes CInt throw before the Try is reached.
        Dim strHost() As String = SmtpServer.Split(":"c)
        Dim smtp As New SmtpClient(strHost(0), If(strHost.Length > 1, CInt(strHost(strHost.Length - 1)), 25))
        If chkSmtp Then smtp.Credentials = New NetworkCredential(smtpUserName, smtpPassWord)
        Try
            ' strText is sent as both subject and body. Any send failure returns False instead of
            ' raising an exception.
            smtp.Send(strFrom, strTo, strText, strText)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
