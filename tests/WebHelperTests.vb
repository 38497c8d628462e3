Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.UI
Imports PCLASS_B001.pub
Imports PCLASS_C001.pub

''' <summary>
''' ASP.NET requests for the tests, as a page gets them, in an AppDomain of their own: the application folder and
''' virtual path that a host (xsp4, IIS) gives its domain are set there, where System.Web then reads its
''' configuration as a web application's (in the tests' own domain that would hide Tests.dll.config from the
''' others). A request is an HttpContext over a worker request carrying the cookie header and posted form the test
''' wants; the response goes to a StringWriter.
''' </summary>
Friend Module AspNet
    ''' <summary>
    ''' Serialises every use of the web domain: it has one "body" slot and one "error" slot, so two
    ''' callers running at once could overwrite each other's delegate or read each other's error.
    ''' </summary>
    Private ReadOnly _gate As New Object
    ''' <summary>
    ''' Made on the first RunInWeb and then reused for the rest of the process; it is never
    ''' unloaded, so statics, application state and files written there outlive a single test.
    ''' </summary>
    Private _domain As AppDomain

    ''' <summary>
    ''' Runs body, a Shared Sub of this assembly, in the web domain (made on first use, its application folder a new
    ''' temporary one); an exception there fails the calling test with its text.
    ''' </summary>
    Sub RunInWeb(ByVal body As CrossAppDomainDelegate)
        ' The whole round trip runs under the lock: setting the slots, the callback, and reading
        ' the error back.
        SyncLock _gate
            ' Only the first call builds the domain, and its data slots are set before any code
            ' runs inside it, so System.Web finds them when it first initialises there.
            If _domain Is Nothing Then
                Dim setup As New AppDomainSetup
                ' Same base folder as the test domain, so this assembly and the libraries under
                ' test load in the web domain too.
                setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
                _domain = AppDomain.CreateDomain("web", Nothing, setup)
                ' A new temporary folder per domain, so counter files, upload folders and date
                ' folders written by the tests start out absent.
                Dim strRoot As String = Path.Combine(Path.GetTempPath(), "webapp" & Guid.NewGuid().ToString("N")) & "/"
                Directory.CreateDirectory(strRoot)
                ' These slots carry the physical path, virtual path, application id and hosting
                ' paths that System.Web reads as the host's settings.
                _domain.SetData(".appPath", strRoot)
                _domain.SetData(".appVPath", "/")
                _domain.SetData(".appId", "tests")
                _domain.SetData(".hostingVirtualPath", "/")
                ' The install directory is the folder of the assembly that defines Object.
                _domain.SetData(".hostingInstallDir", Path.GetDirectoryName(GetType(Object).Assembly.Location))
            End If
            ' The delegate is stored in the domain's data and read back by RunBody there, which is
            ' why the bodies passed in are Shared Subs.
            _domain.SetData("body", body)
            ' Cleared on every call so a failure from an earlier body is not reported again.
            _domain.SetData("error", Nothing)
            ' DoCallBack runs RunBody synchronously in the web domain and returns when the body
            ' has finished or failed.
            _domain.DoCallBack(AddressOf RunBody)
            ' Only the text of an exception crosses back; Nothing means the body ran without
            ' throwing.
            Dim strError As String = CStr(_domain.GetData("error"))
            ' The assertion is made in the calling domain, so the failure, with the remote
            ' exception text as its message, belongs to the calling test.
            Assert.True(strError Is Nothing, strError)
        End SyncLock
    End Sub

    Private Sub RunBody()
        Try
            ' Every exception is caught, assertion failures included, and turned into
            ' ex.ToString() so its type and stack trace reach the caller as a plain string.
            CType(AppDomain.CurrentDomain.GetData("body"), CrossAppDomainDelegate).Invoke()
        Catch ex As Exception
            AppDomain.CurrentDomain.SetData("error", ex.ToString())
        End Try
    End Sub

    ''' <summary>The web application's folder (Server.MapPath("/")), in the web domain.</summary>
    Function AppFolder() As String
        ' Returns the .appPath slot set in RunInWeb, so it only has this meaning inside the web
        ' domain.
        Return HttpRuntime.AppDomainAppPath
    End Function

    ''' <summary>A request for /page.aspx, made HttpContext.Current; cookie and posted multipart body as given.</summary>
    Function NewContext(ByVal output As TextWriter, Optional ByVal strCookie As String = Nothing, Optional ByVal body As Byte() = Nothing) As HttpContext
        ' The context is built directly over the worker request; no HTTP pipeline or handler runs,
        ' so only what the tests call happens.
        Dim ctx As New HttpContext(New Request("page.aspx", output, strCookie, body))
        ' Made Current because some helpers, such as clsTWebMsg.Message, take no context and reach
        ' the response through HttpContext.Current; each NewContext replaces the previous one.
        HttpContext.Current = ctx
        Return ctx
    End Function

    ''' <summary>A multipart/form-data body with one file field "f".</summary>
    Function Upload(ByVal strFileName As String, ByVal data As String) As Byte()
        ' The boundary XX must match the Content-Type header that Request gives for a body. For
        ' example, Upload("red.jpg", "JPEGDATA") yields one part named f with file name red.jpg
        ' and content JPEGDATA, which ctx.Request.Files("f") then reads.
        Return Encoding.UTF8.GetBytes("--XX" & vbCrLf & "Content-Disposition: form-data; name=""f""; filename=""" & strFileName & """" & vbCrLf &
                                      "Content-Type: application/octet-stream" & vbCrLf & vbCrLf & data & vbCrLf & "--XX--" & vbCrLf)
    End Function

    Private Class Request
        Inherits SimpleWorkerRequest
        Private ReadOnly _cookie As String
        Private ReadOnly _body As Byte()
        Private ReadOnly _output As TextWriter

        Public Sub New(ByVal page As String, ByVal output As TextWriter, ByVal cookie As String, ByVal body As Byte())
            ' Empty query string; the output writer is also kept in _output because
            ' SendResponseFromMemory writes to it.
            MyBase.New(page, "", output)
            _cookie = cookie
            _body = body
            _output = output
        End Sub

        ''' <summary>The response's bytes read in its encoding, UTF-8 (ASP.NET's responseEncoding), not the code page's.</summary>
        Public Overrides Sub SendResponseFromMemory(ByVal data As Byte(), ByVal length As Integer)
            ' Whatever the response flushes arrives here as bytes and is appended to the test's
            ' StringWriter as text.
            _output.Write(Encoding.UTF8.GetString(data, 0, length))
        End Sub

        Public Overrides Function GetHttpVerbName() As String
            ' A body makes the request a POST, which is what lets ASP.NET parse it as a posted
            ' form with files.
            Return If(_body Is Nothing, "GET", "POST")
        End Function

        Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
            ' A Nothing cookie means no Cookie header at all; GetCookie then gives "" rather than
            ' Nothing.
            If index = HeaderCookie Then Return _cookie
            ' The multipart type and the length are reported only when there is a body; without
            ' one the base class answers.
            If _body IsNot Nothing AndAlso index = HeaderContentType Then Return "multipart/form-data; boundary=XX"
            If _body IsNot Nothing AndAlso index = HeaderContentLength Then Return _body.Length.ToString()
            Return MyBase.GetKnownRequestHeader(index)
        End Function

        ''' <summary>
        ''' The whole body is handed over as already loaded; there is no connection to read more
        ''' from.
        ''' </summary>
        Public Overrides Function GetPreloadedEntityBody() As Byte()
            Return _body
        End Function

        Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
            ' Declaring the body complete keeps ASP.NET from asking the worker request for further
            ' entity bytes.
            Return True
        End Function
    End Class
End Module

''' <summary>
''' The ASP.NET helpers of PCLASSB001pub (clsTCook, clsTDbSession, clsTComm's counters and HTML text) and of PCLASSC001pub (clsTWebMsg,
''' clsTUpFile) on a request the test builds (module AspNet); clsTWebPage against a page an HttpListener serves on 127.0.0.1.
''' </summary>
Public Class WebHelperTests
    ''' <summary>A Page bound to ctx, as ASP.NET hands one to code-behind.</summary>
    Private Shared Function PageOf(ByVal ctx As HttpContext) As Page
        ' ProcessRequest binds the empty page to ctx, so the page's Request and Response are those
        ' of the test's context.
        Dim p As New Page
        p.ProcessRequest(ctx)
        Return p
    End Function

    <Fact>
    Public Sub CookSetCookieAddsTheNamedCookieToTheResponse()
        RunInWeb(AddressOf CookSetCookieAddsTheNamedCookieToTheResponseInWeb)
    End Sub

    Public Shared Sub CookSetCookieAddsTheNamedCookieToTheResponseInWeb()
        Dim ctx As HttpContext = NewContext(New StringWriter)
        ' Expiry is expected as Today.AddDays(7), that is midnight seven days on, not seven times
        ' 24 hours from now.
        Call New clsTCook().SetCookie(PageOf(ctx), CookList.USER_ID, "10010", 7)
        ' The cookie name for CookList.USER_ID as the response carries it.
        Dim c As HttpCookie = ctx.Response.Cookies("LORVORIO_USER_ID")
        Assert.Equal("10010", c.Value)
        Assert.Equal(DateTime.Today.AddDays(7), c.Expires)
    End Sub

    <Fact>
    Public Sub CookGetCookieReadsTheRequestsCookie()
        RunInWeb(AddressOf CookGetCookieReadsTheRequestsCookieInWeb)
    End Sub

    Public Shared Sub CookGetCookieReadsTheRequestsCookieInWeb()
        ' The first request sends the cookie header; the second sends none and gets "".
        Assert.Equal("10010", New clsTCook().GetCookie(PageOf(NewContext(New StringWriter, "LORVORIO_USER_ID=10010")), CookList.USER_ID))
        Assert.Equal("", New clsTCook().GetCookie(PageOf(NewContext(New StringWriter)), CookList.USER_ID))
    End Sub

    <Fact>
    Public Sub DbSessionKeepsADataSetInTheCache()
        RunInWeb(AddressOf DbSessionKeepsADataSetInTheCacheInWeb)
    End Sub

    Public Shared Sub DbSessionKeepsADataSetInTheCacheInWeb()
        Dim ctx As HttpContext = NewContext(New StringWriter)
        Dim ds As New DataSet("csb")
        Dim s As New clsTDbSession
        s.SetState(ctx, DataTables.CSB, ds)
        ' Found again through a different context, and as the same object (Assert.Same), so the
        ' state is held outside the single request and is not copied.
        Assert.Same(ds, s.GetState(NewContext(New StringWriter), DataTables.CSB))
        ' A key that was never set gives Nothing.
        Assert.Null(s.GetState(ctx, DataTables.NZSK))
    End Sub

    <Fact>
    Public Sub CountAddCountsInTheApplicationAndTheFile()
        RunInWeb(AddressOf CountAddCountsInTheApplicationAndTheFileInWeb)
    End Sub

    Public Shared Sub CountAddCountsInTheApplicationAndTheFileInWeb()
        Dim app As HttpApplicationState = NewContext(New StringWriter).Application
        Dim strDir As String = AppFolder()
        Dim strFile As String = LibDb.Unique("count") & ".txt"
        Dim c As New clsTComm
        ' CountAdd answers "" when it has counted; the file name is unique, so the count starts
        ' from nothing.
        Assert.Equal("", c.CountAdd(app, strDir, strFile))
        Assert.Equal("", c.CountAdd(app, strDir, strFile))
        ' Two calls give 2 both in the file read back by ReadCount and in the application's
        ' "Counter" entry.
        Assert.Equal(2, c.ReadCount(strDir, strFile))
        Assert.Equal(2, app("Counter"))
    End Sub

    <Fact>
    Public Sub VisitsAddAddsToTheApplicationsVisitors()
        RunInWeb(AddressOf VisitsAddAddsToTheApplicationsVisitorsInWeb)
    End Sub

    Public Shared Sub VisitsAddAddsToTheApplicationsVisitorsInWeb()
        Dim app As HttpApplicationState = NewContext(New StringWriter).Application
        Dim c As New clsTComm
        ' The web domain is shared, so "Vistors" may already hold counts from other tests; adding
        ' 0 first makes sure there is a baseline to read. The key is spelt as the class spells it.
        c.VisitsAdd(app, 0)
        Dim iBefore As Integer = CInt(app("Vistors"))
        ' VisitsAdd returns the new total, so a baseline of 5 gives 8 back and leaves 8 stored.
        Assert.Equal(iBefore + 3, c.VisitsAdd(app, 3))
        Assert.Equal(iBefore + 3, CInt(app("Vistors")))
    End Sub

    <Fact>
    Public Sub AppVisitsAddCountsOneApplication()
        RunInWeb(AddressOf AppVisitsAddCountsOneApplicationInWeb)
    End Sub

    Public Shared Sub AppVisitsAddCountsOneApplicationInWeb()
        Dim app As HttpApplicationState = NewContext(New StringWriter).Application
        Dim strApp As String = LibDb.Unique("pos")
        Dim c As New clsTComm
        ' Per-application keys are built from the name: strApp & "Vistors", strApp & "Counter" and
        ' the file strApp & "Count.txt". The name is unique, so one call gives visitors 2, counter
        ' 1 and file count 1.
        Assert.Equal("写入成功", c.AppVisitsAdd(strApp, AppFolder(), app, 2))
        Assert.Equal(2, CInt(app(strApp & "Vistors")))
        Assert.Equal(1, app(strApp & "Counter"))
        Assert.Equal(1, c.ReadCount(AppFolder(), strApp & "Count.txt"))
    End Sub

    <Fact>
    Public Sub HtmlEncodeAndHtmlDiscodeAreInverse()
        Dim c As New clsTComm
        Dim strText As String = "单价 <10>" & vbLf & "元"
        ' Spaces become &nbsp;, angle brackets become entities, and the line feed becomes <br>.
        Assert.Equal("单价&nbsp;&nbsp;&lt;10&gt;<br>元", c.HtmlEncode(strText))
        ' HtmlDiscode undoes HtmlEncode exactly for this text, line feed included.
        Assert.Equal(strText, c.HtmlDiscode(c.HtmlEncode(strText)))
    End Sub

    <Fact>
    Public Sub GetEnterToHtmlTurnsLineBreaksIntoBr()
        ' The function had no body and gave Nothing for every text; mended to do what its summary says.
        Assert.Equal("第一行<br>第二行<br>第三行", New clsTComm().GetEnterToHtml("第一行" & vbCrLf & "第二行" & vbLf & "第三行"))
    End Sub

    <Fact>
    Public Sub WebMsgWritesTheAlertScriptToTheResponse()
        RunInWeb(AddressOf WebMsgWritesTheAlertScriptToTheResponseInWeb)
    End Sub

    Public Shared Sub WebMsgWritesTheAlertScriptToTheResponseInWeb()
        Dim sw As New StringWriter
        Dim ctx As HttpContext = NewContext(sw)
        Dim m As New clsTWebMsg
        ' One argument writes only an alert script; the two-argument form adds a window.location
        ' jump to the given page.
        m.Message("保存成功")
        m.Message("请先登录", "wfrmlogin.aspx")
        ' Response output is buffered; Flush pushes it through SendResponseFromMemory into sw
        ' before the text is checked.
        ctx.Response.Flush()
        Assert.Contains("<script language=javascript>alert('保存成功');</script>" &
                        "<script language=javascript>alert('请先登录');window.location='wfrmlogin.aspx'</script>", sw.ToString())
    End Sub

    <Fact>
    Public Sub UpFileSavesThePostedPictureUnderAGivenOrItsOwnName()
        RunInWeb(AddressOf UpFileSavesThePostedPictureUnderAGivenOrItsOwnNameInWeb)
    End Sub

    Public Shared Sub UpFileSavesThePostedPictureUnderAGivenOrItsOwnNameInWeb()
        Dim strOwn As String = LibDb.Unique("shelf")
        Dim ctx As HttpContext = NewContext(New StringWriter, body:=Upload(strOwn & ".jpg", "JPEGDATA"))
        ' The test creates upfiles itself before saving with the third argument False.
        Directory.CreateDirectory(Path.Combine(AppFolder(), "upfiles"))
        Dim strName As String = LibDb.Unique("pic")
        ' A given name keeps the posted file's extension, and the result is the virtual path under
        ' the application root.
        Assert.Equal("/upfiles/" & strName & ".jpg", New clsTUpFile().SaveFile(ctx.Request.Files("f"), strName, False))
        Assert.Equal("JPEGDATA", File.ReadAllText(Path.Combine(AppFolder(), "upfiles", strName & ".jpg")))
        ' The overload without a name saves under the posted file's own name.
        Assert.Equal("/upfiles/" & strOwn & ".jpg", New clsTUpFile().SaveFile(ctx.Request.Files("f"), False))
        Assert.Equal("JPEGDATA", File.ReadAllText(Path.Combine(AppFolder(), "upfiles", strOwn & ".jpg")))
        ' A picture whose extension is upper case (as cameras name them) is taken too.
        ctx = NewContext(New StringWriter, body:=Upload("CAMERA.JPG", "JPEGDATA"))
        ' The extension is kept as posted, upper case included, and passes the type check.
        Assert.Equal("/upfiles/" & strName & ".JPG", New clsTUpFile().SaveFile(ctx.Request.Files("f"), strName, False))
    End Sub

    <Fact>
    Public Sub UpFileWithCreatDirectoryMakesTodaysFolderAndReturnsThePathStoredUnder()
        RunInWeb(AddressOf UpFileWithCreatDirectoryMakesTodaysFolderAndReturnsThePathStoredUnderInWeb)
    End Sub

    Public Shared Sub UpFileWithCreatDirectoryMakesTodaysFolderAndReturnsThePathStoredUnderInWeb()
        ' The yyyyMMdd folder name is the one SaveFile makes under the application root when its
        ' last argument is True.
        Dim strDay As String = DateTime.Now.ToString("yyyyMMdd")
        Dim ctx As HttpContext = NewContext(New StringWriter, body:=Upload("red.jpg", "JPEGDATA"))
        Dim strName As String = LibDb.Unique("pic")
        ' Absent beforehand because the application folder is new for each web domain.
        Assert.False(Directory.Exists(Path.Combine(AppFolder(), strDay)))
        Assert.Equal("/" & strDay & "/" & strName & ".jpg", New clsTUpFile().SaveFile(ctx.Request.Files("f"), strName, True))
        Assert.Equal("JPEGDATA", File.ReadAllText(Path.Combine(AppFolder(), strDay, strName & ".jpg")))
    End Sub

    <Fact>
    Public Sub UpFileRefusesOtherTypesWithAMessage()
        RunInWeb(AddressOf UpFileRefusesOtherTypesWithAMessageInWeb)
    End Sub

    Public Shared Sub UpFileRefusesOtherTypesWithAMessageInWeb()
        Dim sw As New StringWriter
        Dim ctx As HttpContext = NewContext(sw, body:=Upload("tool.exe", "MZ"))
        ' A refused type returns Nothing and writes an alert listing the accepted formats into the
        ' response.
        Assert.Null(New clsTUpFile().SaveFile(ctx.Request.Files("f"), "x", False))
        ctx.Response.Flush()
        Assert.Contains("alert('目前本系统支持的格式为:jpg|gif|bmp')", sw.ToString())
    End Sub

    ''' <summary>Serves strHtml, GB2312-encoded, at the returned URL on 127.0.0.1 until the listener is stopped.</summary>
    Friend Shared Function Serve(ByVal strHtml As String, ByRef listener As HttpListener) As String
        ' Binding port 0 lets the system pick a free port; the listener is stopped at once so
        ' HttpListener can claim that port.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        listener = New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & iPort & "/")
        listener.Start()
        Dim hl As HttpListener = listener
        ' Exactly one request is served, on a pool thread; GetContext blocks until the test's
        ' fetch arrives.
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Dim c As HttpListenerContext = hl.GetContext()
                ' The bytes are GB2312, matching the charset in the content type, so the Chinese
                ' cells come back right only if the page is decoded by that charset.
                Dim b As Byte() = Encoding.GetEncoding("GB2312").GetBytes(strHtml)
                c.Response.ContentType = "text/html; charset=gb2312"
                c.Response.OutputStream.Write(b, 0, b.Length)
                c.Response.Close()
            End Sub)
        ' The path is arbitrary; the prefix covers every path on the port.
        Return "http://127.0.0.1:" & iPort & "/price.htm"
    End Function

    <Fact>
    Public Sub WebPageFetchesThePageAndFindsItsTableCells()
        Dim listener As HttpListener = Nothing
        Dim strUrl As String = Serve("<html><body>" & vbCrLf & "<table border=1>" & vbCrLf & vbTab & "<tr><th>品名</th><th>条码</th></tr>" & vbCrLf &
                                     "<tr><td>矿泉水</td><td>6901234567892</td></tr></table></body></html>", listener)
        Try
            Dim w As New clsTWebPage
            Dim strPage As String = w.GetWebPageContent(strUrl)
            ' The fetched page comes back with no line feeds in it.
            Assert.DoesNotContain(vbLf, strPage)
            ' Tables are collected in a Hashtable keyed 0, 1, … in page order.
            Dim tables As Hashtable = w.MatchTable(strPage)
            Assert.Equal(1, tables.Count)
            Assert.Equal("品名", w.MatchTableTh(CStr(tables(0)))(0))
            ' Cells of the data rows, keyed in document order: 0 is the first td and 1 the second.
            Dim cells As Hashtable = w.MatchTableTrTd(CStr(tables(0)))
            Assert.Equal("矿泉水", cells(0))
            Assert.Equal("6901234567892", cells(1))
        Finally
            ' Stopped in Finally so the port is released even when an assertion fails.
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub WebPageFindsLinksWordsAndBarcodes()
        Dim w As New clsTWebPage
        Dim strPage As String = "<a href=""/local/b"">本地</a> <a href=""mailto:boss@shop.example"">信</a> <a href=""http://shop.example/a"">商城</a> 条码6923450601234"
        ' All three links count whatever their scheme; the next three calls each keep only http,
        ' local or mailto links.
        Assert.Equal(3, w.MatchLink(strPage).Count)
        Assert.Equal("<a href=""http://shop.example/a""", w.MatchLinkHttp(strPage)(0))
        Assert.Equal("<a href=""/local/b""", w.MatchLinkLocal(strPage)(0))
        Assert.Equal("<a href=""mailto:boss@shop.example""", w.MatchLinkMailto(strPage)(0))
        ' Link text comes with its surrounding angle brackets; GetChnContent returns only the run
        ' of Chinese characters.
        Assert.Equal(">本地<", w.GetLinkContent(strPage)(0))
        Assert.Equal("本地", w.GetChnContent(strPage)(0))
        ' The 13-digit run after the Chinese word is taken as the barcode.
        Assert.Equal("6923450601234", w.GetTmCodeContent(strPage)(0))
    End Sub
End Class
