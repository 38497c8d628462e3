Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' DCLASS001's web jobs. The page jobs run through the example site (examples/DCLASS001Web) on xsp4, asked as a
''' browser asks, with a cookie per visitor: clsTUser over S_SESS and S_YD, clsTLog over S_LOG, clsTCache and clsTList
''' over S_DB — the stand-ins of stubs/WebServices that the test run starts on 127.0.0.1:8090 (stubs/services.sh), on
''' the SQL Server stand-in. The data classes run in this process: clsTData over the ODBC DSN wtsb (stubs/odbc),
''' clsTDataLs and clsTDataYd on the Jet stand-in with a fresh .mdb from stubs/ydsale/make_ydsale.py.
''' </summary>
Public Class WebTests
    Implements IClassFixture(Of WebTests.ExampleSite)

    ''' <summary>
    ''' Two levels above the test output folder; FreshMdb and ExampleSite find their scripts
    ''' relative to it.
    ''' </summary>
    Private Shared ReadOnly Repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", ".."))
    ''' <summary>
    ''' Given by xUnit through IClassFixture: one site is started for all the tests in this class
    ''' and disposed after the last of them.
    ''' </summary>
    Private ReadOnly _site As ExampleSite

    Public Sub New(ByVal site As ExampleSite)
        _site = site
    End Sub

    <Fact>
    Public Sub AUserIsKeptBySSessAndReadBackOnTheNextRequest()
        Dim b As New Browser(_site.Url)
        ' A new Browser has no session cookie, so the site answers with the login form.
        Assert.Contains("txtUser", b.GetPage("Default.aspx"))          ' no session yet: CheckUserSession sends to wfrmlogin.aspx
        ' Read before logging in, so the +1 check holds however often earlier tests logged in the
        ' same ID.
        Dim before As Integer = Visits("A001")
        Dim page As String = b.Login("A001")
        Assert.Contains("<span id=""lblUser"">王管理 (总店)</span>", page)
        ' A second, separate request still shows the user, because the Browser's CookieContainer
        ' sends the session cookie back.
        Assert.Contains("<span id=""lblUser"">王管理 (总店)</span>", b.GetPage("Default.aspx"))
        Assert.Equal(before + 1, Visits("A001"))                      ' SetUserLogon, through S_YD.UpdateRyxx
    End Sub

    <Fact>
    Public Sub OnlyARightPowerLevelIsAPowerUser()
        Dim admin As New Browser(_site.Url)
        Assert.Contains("<span id=""lblPower"">管理员</span>", admin.Login("A001"))     ' 系统管理员
        ' The admin query asks the page for its power check.
        Dim page As String = admin.GetPage("Default.aspx?admin=1")
        Assert.DoesNotContain("没有权限", page)
        Assert.Contains("lblPower", page)
        Dim cashier As New Browser(_site.Url)
        Assert.Contains("<span id=""lblPower"">普通用户</span>", cashier.Login("B002"))  ' 收银员
        page = cashier.GetPage("Default.aspx?admin=1")
        Assert.Contains("没有权限", page)                                  ' CheckIsPowerUser sends to NoRight.aspx
        Assert.DoesNotContain("lblPower", page)
    End Sub

    <Fact>
    Public Sub APageVisitIsLoggedThroughSLog()
        Dim b As New Browser(_site.Url)
        b.Login("B002")
        b.GetPage("Default.aspx")
        ' The session id identifies this browser's log lines among those written by every other
        ' test.
        Dim strSession As String = b.Cookies.GetCookies(New Uri(_site.Url))("ASP.NET_SessionId").Value
        ' Lines are tab-separated; EndsWith ignores whatever comes before the first tab and
        ' matches operation, page, user name and action with session.
        Dim strLine As String = vbTab & "OPER" & vbTab & "Default.aspx" & vbTab & "李收银" & vbTab & "打开," & strSession
        Dim lines As String() = File.ReadAllLines(LogFile(), Encoding.UTF8)
        Assert.Equal(2, lines.Count(Function(l) l.EndsWith(strLine)))   ' the page after login, and the one asked for
    End Sub

    <Fact>
    Public Sub ListsAreFilledFromTheCachedCodeTableAndDocumentTree()
        Dim page As String = New Browser(_site.Url).Login("B002")
        ' Options renders each item as value=text; the last "=" is the blank item, with empty
        ' value and empty text, which is also the selected one.
        Assert.Equal({"01=个", "02=瓶", "03=盒", "04=千克", "="}, Options(page, "ddlUnit"))     ' 计量单位, then the blank item
        Assert.Contains("<option selected=""selected"" value=""""></option>", page)
        Assert.Equal({"01=使用说明", "02=常见问题"}, Options(page, "ddlTree"))                  ' under '00', without '99…'
        ' This list starts with a placeholder whose value and text are the same.
        Assert.Equal({"请选择=请选择", "0101=收银", "0102=商品管理"}, Options(page, "ddlTree2"))
    End Sub

    <Fact>
    Public Sub DataReadsOperatorsEmployeesAndCodesOverOdbc()
        ' One clsTData for both reads: its employee read goes into the same table name, 操作员, and shows only its own fields.
        Dim d As New DCLASS_001.pub.clsTData
        Assert.Equal("admin", d.GetCZYDataView("CZ_ID='A001'")(0)("CZ_Password"))
        ' The second argument chooses the columns, so the view's table has exactly these two.
        Dim v As DataView = d.GetRYXXDataView("权限级别='系统管理员'", "员工ID,姓名")
        Assert.Equal({"员工ID", "姓名"}, v.Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
        Assert.Contains("王管理", v.Cast(Of DataRowView).Select(Function(r) CStr(r("姓名"))))
        Assert.Equal({"个", "瓶", "盒", "千克"}, New DCLASS_001.pub.clsTData().GetCSBDataView("计量单位").Cast(Of DataRowView).Select(Function(r) CStr(r("CS_ParaName"))).ToArray())
        Assert.Equal(3, New DCLASS_001.pub.clsTData().GetDMBDataView("职务").Count)
    End Sub

    <Fact>
    Public Sub ComboBoxListsTheNamesOfOneCodeTypeWithTheirCodes()
        ' Three rows, two of type 计量单位; SetComboBox must keep only the rows of the type it is
        ' given.
        Dim ds As New DCLASS_001.srvCache.dsCsb
        ds.参数表.Add参数表Row(1D, "01", "计量单位", "01", "个", "")
        ds.参数表.Add参数表Row(2D, "02", "商品颜色", "01", "白色", "")
        ds.参数表.Add参数表Row(3D, "01", "计量单位", "02", "瓶", "")
        Using f As New System.Windows.Forms.Form, cbx As New System.Windows.Forms.ComboBox
            f.Controls.Add(cbx)
            ' The ComboBox sits on a shown form so its data binding is live; the items, Text and
            ' SelectedValue of a bound list come through the form's BindingContext.
            f.Show()
            Call New DCLASS_001.pub.clsTCombo().SetComboBox(ds, cbx, "计量单位")
            Assert.Equal(2, cbx.Items.Count)
            ' The first item is selected: the name is shown and the code is the value.
            Assert.Equal("个", cbx.Text)
            Assert.Equal("01", cbx.SelectedValue)
            cbx.SelectedIndex = 1
            Assert.Equal("瓶", cbx.Text)
            Assert.Equal("02", cbx.SelectedValue)
        End Using
    End Sub

    <Fact>
    Public Sub ANewsItemIsAppendedListedAndDeletedOnJet()
        ' Each Jet test gets its own new database file, deleted when Using ends.
        Using mdb As New FreshMdb()
            Dim ls As New DCLASS_001.pub.clsTDataLs
            ls.ConnToAccess(mdb.File, "admin", "")
            ' The prefix plus 20 hex characters gives a 22-character id that is unique per run.
            Dim strId As String = "XW" & Guid.NewGuid().ToString("N").Substring(0, 20)
            Assert.Equal(1, ls.AppendNews(strId, "开业", "新店开业", "本店于今日开业。", "http://127.0.0.1/news"))
            Dim t As DataTable = ls.GetDsXwList().Tables("ldxw")
            Assert.Equal(1, t.Rows.Count)
            Assert.Equal("开业", t.Rows(0)("Topic"))
            ' cruser and crdate are not passed to AppendNews; it sets them itself, as guest and
            ' today.
            Assert.Equal("guest", t.Rows(0)("cruser"))
            Assert.Equal(Today, CDate(t.Rows(0)("crdate")).Date)
            Assert.Equal("本店于今日开业。", ls.GetDsXw(strId).Tables(0).Rows(0)("content"))
            ' DeleteDoc reports one row removed, and the list is empty again.
            Assert.Equal(1, ls.DeleteDoc(strId))
            Assert.Equal(0, ls.GetDsXwList().Tables("ldxw").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheNewsListCutsTheContentOnJet()
        Using mdb As New FreshMdb()
            Dim yd As New DCLASS_001.pub.clsTDataYd
            yd.ConnToAccess(mdb.File, "admin", "")
            Assert.Equal(1, yd.AppendNews("XW01", "开业", "新店开业", "本店于今日开业，全场商品八折，会员另享积分加倍，欢迎新老顾客光临。", ""))
            Assert.Equal(1, yd.AppendNews("XW02", "通知", "", "明日盘点。", ""))
            Dim t As DataTable = yd.GetDsXw().Tables("ldxw")
            ' The list cuts content to its first 25 characters and appends "..."; this text is
            ' longer, so 25 characters plus "..." remain.
            Assert.Equal("本店于今日开业，全场商品八折，会员另享积分加倍，欢...", t.Select("Cz_id='XW01'")(0)("content"))
            ' A text shorter than 25 characters is kept whole, but still gets "...".
            Assert.Equal("明日盘点。...", t.Select("Cz_id='XW02'")(0)("content"))
        End Using
    End Sub

    <Fact>
    Public Sub AProblemReportIsAppendedAndUpdatedOnJet()
        Using mdb As New FreshMdb()
            Dim yd As New DCLASS_001.pub.clsTDataYd
            yd.ConnToAccess(mdb.File, "admin", "")
            Dim strId As String = "WT" & Guid.NewGuid().ToString("N").Substring(0, 20)
            Assert.Equal(1, yd.AppendWtSB(strId, "一分店", "李收银", "王管理", "1.0", "POS", "收银", "frmSP_POS", "找零算错", "B002", "未处理"))
            ' Updating the same id changes the window, description, operator and state while the
            ' row stays one.
            Assert.Equal(1, yd.UpdateWtSB(strId, "一分店", "李收银", "王管理", "1.0", "POS", "收银", "frmSP_POS_Pay", "找零算错,已查明", "A001", "已解决"))
            Dim r As DataRow = yd.GetDataSet("select * from 问题处理表 where 操作ID='" & strId & "'", "问题处理表").Tables(0).Rows(0)
            ' The report number is always this fixed value, whatever was passed; the report date
            ' is today.
            Assert.Equal("00-0000-00-000", r("报告编号"))
            Assert.Equal(Today, CDate(r("报告日期")).Date)
            Assert.Equal("frmSP_POS_Pay", r("窗口资源"))
            Assert.Equal("找零算错,已查明", r("问题描述"))
            Assert.Equal("A001", r("操作员"))
            Assert.Equal("已解决", r("修改状态"))
        End Using
    End Sub

    ''' <summary>员工信息.访问次数 in the SQL Server stand-in.</summary>
    Private Shared Function Visits(ByVal strId As String) As Integer
        Dim sql As New PCLASS_B001.pub.clsTSql
        sql.ConnToSQLServer("127.0.0.1,14330", "wtsb", "u", "p")
        Return CInt(sql.GetDataSet("select 访问次数 from 员工信息 where 员工ID='" & strId & "'", "员工信息").Tables(0).Rows(0)(0))
    End Function

    ''' <summary>S_LOG's file: the key LogFile of the services' web.config, in the folder stubs/services.sh runs them from.</summary>
    Private Shared Function LogFile() As String
        Dim strWeb As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "services", "web")
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(strWeb, "web.config"))
        ' The LogFile value is relative, so it is joined to the services' web folder.
        Return Path.Combine(strWeb, doc.SelectSingleNode("//appSettings/add[@key='LogFile']/@value").Value)
    End Function

    ''' <summary>The options of a drop-down list as value=text.</summary>
    Private Shared Function Options(ByVal page As String, ByVal strId As String) As String()
        ' Singleline lets .*? span lines, and the lazy match stops at the first </select> after
        ' this list.
        Dim body As String = Regex.Match(page, "<select name=""" & strId & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        ' The selected attribute is optional, and the value may be empty, so the blank item is
        ' kept.
        Return Regex.Matches(body, "<option(?: selected=""selected"")? value=""([^""]*)"">([^<]*)</option>").Cast(Of Match)().
            Select(Function(m) m.Groups(1).Value & "=" & m.Groups(2).Value).ToArray()
    End Function

    ''' <summary>A visitor of the example site: its own cookies (the session), pages as text.</summary>
    Private NotInheritable Class Browser
        ''' <summary>
        ''' One container for all of a visitor's requests, so the ASP.NET_SessionId set on the first
        ''' response is sent on every later one.
        ''' </summary>
        Public ReadOnly Cookies As New CookieContainer()
        Private ReadOnly _url As String

        Public Sub New(ByVal url As String)
            _url = url
        End Sub

        Public Function GetPage(ByVal strPage As String) As String
            Return Send(WebRequest.CreateHttp(_url & strPage), Nothing)
        End Function

        ''' <summary>Fills wfrmlogin.aspx with the employee ID and presses 登录; gives the page it leads to.</summary>
        Public Function Login(ByVal strId As String) As String
            ' The form is fetched first for its hidden fields (view state and the like), which an
            ' ASP.NET postback must send back.
            Dim form As String = GetPage("wfrmlogin.aspx")
            Dim fields As New StringBuilder
            ' The pattern expects exactly this attribute order; a hidden field written differently
            ' would not be posted.
            For Each m As Match In Regex.Matches(form, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)"" />")
                fields.Append(m.Groups(1).Value & "=" & Uri.EscapeDataString(m.Groups(2).Value) & "&")
            Next
            ' btnLogin is posted with its caption as value, so the server treats the post as a
            ' click on that button.
            fields.Append("txtUser=" & Uri.EscapeDataString(strId) & "&btnLogin=" & Uri.EscapeDataString("登录"))
            Dim req As HttpWebRequest = WebRequest.CreateHttp(_url & "wfrmlogin.aspx")
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            ' ASCII is enough because every value was escaped by EscapeDataString.
            Return Send(req, Encoding.ASCII.GetBytes(fields.ToString()))
        End Function

        Private Function Send(ByVal req As HttpWebRequest, ByVal body As Byte()) As String
            req.CookieContainer = Cookies
            ' 120 seconds per request.
            req.Timeout = 120000
            If body IsNot Nothing Then
                Using s As Stream = req.GetRequestStream()
                    s.Write(body, 0, body.Length)
                End Using
            End If
            ' The page text is read as UTF-8.
            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse), r As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
                Return r.ReadToEnd()
            End Using
        End Function
    End Class

    ''' <summary>A new .mdb made from db/schema.sql, deleted afterwards.</summary>
    Private NotInheritable Class FreshMdb
        Implements IDisposable
        ''' <summary>
        ''' A unique temporary path per instance.
        ''' </summary>
        Public ReadOnly File As String = Path.Combine(Path.GetTempPath(), "web" & Guid.NewGuid().ToString("N") & ".mdb")

        Public Sub New()
            ' The script builds the .mdb at the given path.
            Dim psi As New ProcessStartInfo("/usr/bin/python3", Path.Combine(Repo, "stubs", "ydsale", "make_ydsale.py") & " --mdb " & File)
            psi.UseShellExecute = False
            psi.RedirectStandardError = True
            Using p As Process = Process.Start(psi)
                ' Standard error is read to its end before WaitForExit, so a full pipe cannot
                ' stall the script; a non-zero exit fails the test with that text.
                Dim strErr As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Assert.True(p.ExitCode = 0, strErr)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Deletes the database file made in the constructor.
            IO.File.Delete(File)
        End Sub
    End Class

    ''' <summary>The example site, started with its own script (examples/DCLASS001Web/run.sh) on 127.0.0.1:8091 and stopped after the tests.</summary>
    Public NotInheritable Class ExampleSite
        Implements IDisposable
        ''' <summary>
        ''' A fixed port, which the start-up poll below waits on.
        ''' </summary>
        Public Const Port As Integer = 8091
        Public ReadOnly Url As String = "http://127.0.0.1:" & Port & "/"
        Private ReadOnly _process As Process

        Public Sub New()
            Dim psi As New ProcessStartInfo("/bin/bash", Path.Combine(Repo, "examples", "DCLASS001Web", "run.sh") & " " & Port)
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            _process = Process.Start(psi)
            ' Both pipes are drained asynchronously with no handlers attached, so the site's
            ' output is discarded rather than left to fill a pipe and block the process.
            _process.BeginOutputReadLine()
            _process.BeginErrorReadLine()
            ' Tries a TCP connect every 200 ms until the port answers; it gives up after 60
            ' seconds or as soon as the script has exited.
            Dim deadline As Date = Now.AddSeconds(60)
            Do
                Try
                    Using c As New TcpClient("127.0.0.1", Port)
                        Exit Do
                    End Using
                Catch ex As SocketException
                    If _process.HasExited OrElse Now > deadline Then Throw New InvalidOperationException("the example site did not start on port " & Port)
                    Threading.Thread.Sleep(200)
                End Try
            Loop
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Kill only if the site is still running; WaitForExit then makes sure the process is
            ' gone before it is disposed.
            If Not _process.HasExited Then _process.Kill()
            _process.WaitForExit()
            _process.Dispose()
        End Sub
    End Class
End Class
