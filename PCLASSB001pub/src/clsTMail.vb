Imports System.Configuration
Imports System.Web.Mail

''' <summary>
''' Sends plain-text mail through System.Web.Mail with SMTP authentication always on, using the
''' built-in account and taking the server and port from appSettings when they are set.
''' </summary>
Public Class clsTMail
    Const DefaulMailFrom = "sender@mail.example"
    Const DefaultMailUser = "sender"
    Const DefaultMailPass = "YOUR_SMTP_PASSWORD"
    Const DefaultSmtpServer = "smtp.qq.com"
    ''' <summary>
    ''' Builds and sends one message, catching any exception and returning a failure string with the
    ''' exception message appended, so callers must compare the returned text with the success
    ''' string.
    ''' </summary>
    Public Function SendMail(ByVal MailTo As String, ByVal MailFrom As String, ByVal sSubject As String, ByVal sBody As String) As String
        Dim mMailObj As New MailMessage()
        If Not MailFrom = "" Then
            mMailObj.From = MailFrom
        Else
            mMailObj.From = DefaulMailFrom
        End If
        mMailObj.To = MailTo
        mMailObj.BodyFormat = MailFormat.Text
        mMailObj.Body = sBody
        mMailObj.Subject = sSubject

        ' These CDO fields turn on basic SMTP authentication with the default user and password
        ' for every message, whatever sender address was passed.
        mMailObj.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate", "1")
        mMailObj.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusername", DefaultMailUser)
        mMailObj.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendpassword", DefaultMailPass)


        ' A missing or empty setting compares equal to "" in VB, so no port field is added and the
        ' default host is used; SmtpMail.SmtpServer is a Shared property, so this value applies to
        ' every later send in the process.
        If ConfigurationSettings.AppSettings("SmtpServerPort") <> "" Then mMailObj.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserverport", ConfigurationSettings.AppSettings("SmtpServerPort"))
        SmtpMail.SmtpServer = IIf(ConfigurationSettings.AppSettings("SmtpServer") <> "", ConfigurationSettings.AppSettings("SmtpServer"), DefaultSmtpServer)

        Try
            SmtpMail.Send(mMailObj)
            Return "发送成功"
        Catch e As System.Exception
            Return "发送失败:" & e.Message
        End Try
    End Function
    ''' <summary>
    ''' Sends the same message separately to each address in MailTo and returns the success string,
    ''' or the failed addresses joined by commas.
    ''' </summary>
    Public Function SendMails(ByVal MailTo As String, ByVal MailFrom As String, ByVal sSubject As String, ByVal sBody As String) As String
        Dim achrSeparate As String = " ,;:/\"
        Dim chrSeparate As Char() = achrSeparate.ToCharArray
        Dim i As Integer
        Dim iTotal As Integer
        Dim strAddress, strError As String
        Dim aryMails() As String = Nothing
        strAddress = ""

        ' Splitting on space, comma, semicolon, colon, slash or backslash with a limit of 100
        ' gives at most 100 pieces; "a@x;;b@y" becomes "a@x", "" and "b@y", and the loop skips the
        ' empty entry.
        aryMails = MailTo.Split(chrSeparate, 100)
        If Trim(MailFrom) = "" Then MailFrom = DefaulMailFrom
        iTotal = aryMails.GetLength(0)
        For i = 0 To iTotal - 1
            strAddress = aryMails(i)
            Try
                ' Each non-empty address gets its own SendMail call, and any reply other than the
                ' success text appends the address and a comma to strError.
                If strAddress <> "" AndAlso SendMail(strAddress, MailFrom, sSubject, sBody) <> "发送成功" Then strError = strError & strAddress & ","
            Catch ex As IndexOutOfRangeException
                strError = strError & strAddress & ","
            End Try

        Next
        If Not strError = "" Then
            ' Trimming the separator set removes the trailing comma, so "a@x,b@y," is returned as
            ' "a@x,b@y".
            Return strError.TrimEnd(chrSeparate)
        Else
            Return "发送成功"
        End If
    End Function
    Public Function IsValidEmail(ByVal strIn As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(strIn, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function

#Region "Python方法"
    ''' <summary>
    ''' Sends a fixed HELLO message through clsTSmtpMailMe with authentication on, using the
    ''' SmtpMailMeServer setting or a default host, and maps its Boolean result to the success or
    ''' failure string.
    ''' </summary>
    Function UseSmtpMailMe() As String
        Dim smailme As New clsTSmtpMailMe
        smailme.SmtpServer = IIf(ConfigurationSettings.AppSettings("SmtpMailMeServer") <> "", ConfigurationSettings.AppSettings("SmtpMailMeServer"), "smtp.gmail.com")
        smailme.smtpUserName = "mailer@mail.example"
        smailme.chkSmtp = True
        smailme.smtpPassWord = DefaultMailPass
        If smailme.send("mailer@mail.example", "mailer@mail.example", "HELLO") Then
            Return "发送成功"
        Else
            Return "发送失败"
        End If
    End Function
#End Region

End Class
