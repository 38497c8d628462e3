Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' clsTMail and clsTMailMe against the SMTP server the run starts (stubs/services.sh: Debian's python3-aiosmtpd on
''' 127.0.0.1:2525, each mail kept as a file in services/mail/new beside Tests.dll). Tests.dll.config points
''' SmtpServer/SmtpServerPort (System.Web.Mail) and SmtpMailMeServer (clsTSmtpMailMe) at it.
''' </summary>
Public Class MailTests
    ''' <summary>The text (GB2312, as the mails are labelled) of the mail that holds token, waited for up to five seconds; Nothing if none came.</summary>
    Friend Shared Function Received(ByVal token As String) As String
        Dim strDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "services", "mail", "new")
        For i As Integer = 1 To 50
            If Directory.Exists(strDir) Then
                For Each f As String In Directory.GetFiles(strDir)
                    Dim s As String = File.ReadAllText(f, Text.Encoding.GetEncoding("gb2312"))
                    If s.Contains(token) Then Return s
                Next
            End If
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub SendMailGoesToTheServerOfTheSettings()
        Dim strTo As String = LibDb.Unique("to") & "@shop.example"
        Assert.Equal("发送成功", New clsTMail().SendMail(strTo, "", "日报", "今日销售 42 元"))
        Dim strMail As String = Received(strTo)
        Assert.NotNull(strMail)
        Assert.Contains("sender@mail.example", strMail)
        Assert.Contains("今日销售 42 元", strMail)
    End Sub

    <Fact>
    Public Sub SendMailsSendsToEachAddressOfTheList()
        Dim a As String = LibDb.Unique("a") & "@shop.example", b As String = LibDb.Unique("b") & "@shop.example"
        Assert.Equal("发送成功", New clsTMail().SendMails(a & ";" & b, "boss@shop.example", "通知", "盘点"))
        Assert.NotNull(Received(a))
        Assert.NotNull(Received(b))
    End Sub

    <Fact>
    Public Sub SendMailsNamesTheAddressesItCouldNotSendTo()
        Dim a As String = LibDb.Unique("a") & "@shop.example"
        Assert.Equal("nobody", New clsTMail().SendMails(a & ";nobody", "boss@shop.example", "通知", "盘点"))
        Assert.NotNull(Received(a))
    End Sub

    <Fact>
    Public Sub IsValidEmailTellsAddressesFromOtherText()
        Dim m As New clsTMail
        Assert.True(m.IsValidEmail("boss@shop.net"))
        Assert.False(m.IsValidEmail("sender.mail.example"))
    End Sub

    <Fact>
    Public Sub UseSmtpMailMeSendsThroughClsTSmtpMailMe()
        ' The only mail of the run to mailer@mail.example: UseSmtpMailMe's sender and recipient are fixed.
        Assert.Equal("发送成功", New clsTMail().UseSmtpMailMe())
        Dim strMail As String = Received("X-RcptTo: mailer@mail.example")
        Assert.NotNull(strMail)
        Assert.Contains("HELLO", strMail)
    End Sub

    <Fact>
    Public Sub SmtpMailMeWithoutAPortTriesPort25()
        ' IIf worked out CInt of the host name too when no port was given (InvalidCastException); now If.
        Dim s As New clsTSmtpMailMe
        s.SmtpServer = "127.0.0.1"
        Assert.False(s.send("mailer@mail.example", "mailer@mail.example", "HELLO"))
    End Sub

    <Fact>
    Public Sub MailMeBuildsTheMimeTextWithAnAttachment()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), LibDb.Unique("att") & ".txt")
        File.WriteAllText(strFile, "附件内容")
        Try
            Dim m As New clsTMailMe
            m.From = "sender@mail.example"
            m.FromName = "门店"
            m.Subject = "月报"
            m.Body = "见附件"
            Assert.True(m.AddRecipient("boss@shop.example"))
            Assert.True(m.AddRecipient("clerk@shop.example"))
            m.AddAttachment(strFile, "cid1")
            Dim s As String = m.ToString()
            ' The second address goes on a folded line of the same header.
            Assert.Contains("TO:boss@shop.example<boss@shop.example>," & vbCrLf & " clerk@shop.example<clerk@shop.example>" & vbCrLf, s)
            Assert.Contains("Subject:=?GB2312?B?" & Base64Me.Encode("月报") & "?=", s)
            Assert.Contains("Content-Type: multipart/related;", s)
            Assert.Contains("Content-ID: <cid1>", s)
            Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(strFile)), s)
            Assert.EndsWith("--=====000_eWebMail0099887766554433_=====--" & vbCrLf & vbCrLf, s)
        Finally
            File.Delete(strFile)
        End Try
    End Sub
End Class
