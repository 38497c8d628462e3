Imports System.IO
Imports System.Windows.Forms
Imports PCLASS_B001.pub
Imports libReg
Imports ralreMex

''' <summary>
''' What the login dialogs of both programs (ralreMex) share for these tests: the settings file as a program
''' ships it, members put straight into VVUSERS on the remote server stand-in (127.0.0.1:14330, which Tests.dll.config
''' names as RemoteServer for InitRemoteDb), and the Login dialog driven through UiDriver.
''' </summary>
Friend Module LoginUi
    ''' <summary>
    ''' One clsTSafe serves every helper and test. The assertions compare EnCrypt output against
    ''' stored passwords and answers, so they need the same input to give the same text on each
    ''' call.
    ''' </summary>
    Friend ReadOnly Safe As New clsTSafe

    ''' <summary>The settings file of the host exe (clsTConfig's), as the POS program ships it: VVID_List, ServerType, VVID, VVIDPWD empty.</summary>
    Sub ShippedSettings(Optional ByVal program As String = "POS")
        ' Climbs two folders up from the test binaries to the chosen program's src/App.config.
        ' program selects which program's shipped file is used, POS by default.
        Dim strAppConfig As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", program, "src", "App.config"))
        ' Overwrites the host exe's config, so the Login dialog reads exactly what the program
        ' ships. The test class constructors call this, and xUnit builds a new instance for each
        ' test, so settings written by one test never reach the next.
        File.Copy(strAppConfig, UiDriver.ExeConfig.FilePath, True)
    End Sub

    ''' <summary>
    ''' Reads a key the way the dialog sees it. After ShippedSettings, VVID_List, ServerType, VVID
    ''' and VVIDPWD all read as an empty string.
    ''' </summary>
    Function Setting(ByVal key As String) As String
        Return UiDriver.ExeConfig.Read(key)
    End Function

    ''' <summary>A member as frmMemReg stores one, put in directly; gives the VV number.</summary>
    Function NewMember(ByVal strPwd As String, Optional ByVal strName As String = Nothing, Optional ByVal strMobile As String = Nothing) As String
        ' Stores the member through clsTVVReg directly rather than through frmMemReg, so tests
        ' that are not about registration get a member without driving the form.
        Dim reg As New clsTVVReg
        reg.init(EnumDbType.SqlServer, LibDb.Remote())
        Dim ds As New dsVVUser
        Dim oRow As dsVVUser.VVUSERSRow = CType(ds.VVUSERS.NewRow, dsVVUser.VVUSERSRow)
        ' Uses the run-wide LibDb.Comm, so its operation-ID counter carries on from earlier calls.
        oRow.CZ_ID = LibDb.Comm.GetCZID("REG")
        ' With no name given, a unique one is made. The name-check test passes its own name so it
        ' can type that same name later.
        oRow.VV_NAME = If(strName, LibDb.Unique("会员"))
        ' The password and the three answers are stored encrypted, which is the form that
        ' MemberRow assertions and password changes compare against.
        oRow.VV_PWD = Safe.EnCrypt(strPwd)
        ' A null strMobile yields 139 plus 8 random digits, an 11-digit number. The phone-check
        ' test passes its own number so it can type it back.
        oRow.VV_MOBILE = If(strMobile, "139" & LibDb.Digits(8))
        oRow.VV_MAIL = "vv@example.com"
        oRow.ADDR1 = "中国"
        oRow.ADDR2 = "江苏"
        oRow.ADDR3 = "南京"
        oRow.ADDR4 = "玄武区"
        oRow.ADDR5 = "某路2号"
        oRow.CONT = ""
        ' These three questions, in this order, are what AnswerQuestions expects frmPassForget to
        ' show. The second and third answers are the ones it types, with "blue" as the right third
        ' answer.
        oRow.ASK1 = "您母亲的姓名是？"
        oRow.ANS1 = Safe.EnCrypt("王芳")
        oRow.ASK2 = "您出生在哪个城市？"
        oRow.ANS2 = Safe.EnCrypt("南京")
        oRow.ASK3 = "您最喜欢的颜色是？"
        oRow.ANS3 = Safe.EnCrypt("blue")
        ' STATE 0, GRADE 0, REMAIN 100 and GOLDS 0 are the same values the registration test
        ' expects frmMemReg to store.
        oRow.STATE = 0
        oRow.GRADE = 0
        oRow.REMAIN = 100
        oRow.GOLDS = 0
        ds.VVUSERS.Rows.Add(oRow)
        ' InsertVVUser returns the new VV number as a Decimal. Any result not above 10009, the
        ' test number, is treated as not stored.
        Dim id As Decimal = reg.InsertVVUser(oRow)
        Assert.True(id > 10009D, "member not stored")
        ' CStr gives the plain digits, for example 10010D becomes "10010", which is the form typed
        ' into cbxUser.
        Return CStr(id)
    End Function

    ''' <summary>The member's row on the remote server, read past the dialogs.</summary>
    Function MemberRow(ByVal id As String) As dsVVUser.VVUSERSRow
        ' Reads the server directly, so the checks see what the dialogs stored rather than what
        ' they display.
        Dim reg As New clsTVVReg
        reg.init(EnumDbType.SqlServer, LibDb.Remote())
        Dim ds As dsVVUser = reg.GetUserProp(New dsVVUser, id)
        ' Exactly one row must come back; zero or several rows fail the test before the row is
        ' indexed.
        Assert.Equal(1, ds.VVUSERS.Count)
        Return ds.VVUSERS(0)
    End Function

    ''' <summary>
    ''' Asks the server whether a name exists, which lets a refused registration be shown to have
    ''' stored nothing.
    ''' </summary>
    Function IsNameTaken(ByVal strName As String) As Boolean
        Dim reg As New clsTVVReg
        reg.init(EnumDbType.SqlServer, LibDb.Remote())
        Return reg.IsExistByUserName(strName)
    End Function

    ''' <summary>What a Login dialog gave the program that opened it.</summary>
    Class LoginOutcome
        ''' <summary>
        ''' These fields are filled inside the action that UiDriver.Run executes and are read after
        ''' Run returns.
        ''' </summary>
        Public Result As DialogResult
        ''' <summary>
        ''' Stays Nothing when the dialog was cancelled after a refusal, as the offline-refusal test
        ''' asserts.
        ''' </summary>
        Public UserInfo As dsVVUser.VVUSERSRow
        Public SrvType As String
        Public Ui As UiDriver.Result
    End Class

    ''' <summary>Opens Login as the programs do (New Login, ShowDialog) and answers its windows with the script.</summary>
    Function ShowLogin(ByVal ParamArray answers() As UiDriver.Answer) As LoginOutcome
        ' o is captured by the action, so its fields are set after ShowDialog returns but before
        ' Using disposes the form. That keeps gVvUserInfo and gSrvType readable.
        Dim o As New LoginOutcome
        ' Run answers each window or message box with the steps in the order given. Its result's
        ' Messages holds the texts of the boxes met, which tests compare.
        o.Ui = UiDriver.Run(Sub()
                                Using f As New Login
                                    o.Result = f.ShowDialog()
                                    o.UserInfo = f.gVvUserInfo
                                    o.SrvType = f.gSrvType
                                End Using
                            End Sub, answers)
        Return o
    End Function

    ''' <summary>In Login: picks the database, types number and password and presses 确定.</summary>
    Function EnterLogin(ByVal id As String, ByVal pwd As String, Optional ByVal srvType As String = "本机数据库") As UiDriver.Answer
        ' Only builds a script step. Nothing is typed until Run meets a Login window.
        Return UiDriver.Window(Of Login)(
            Sub(f)
                ' The database is picked before the number and password are typed. The pick comes
                ' back as the outcome's SrvType and is written as ServerType.
                UiDriver.Pick(f, "cbxSrvType", srvType)
                UiDriver.TypeText(f, "cbxUser", id)
                UiDriver.TypeText(f, "txtPass", pwd)
                UiDriver.Click(f, "btnOK")
            End Sub)
    End Function

    ''' <summary>In Login: presses 取消.</summary>
    Function CancelLogin() As UiDriver.Answer
        ' Used as the last step, so ShowDialog returns Cancel and the script ends.
        Return UiDriver.Window(Of Login)(Sub(f) UiDriver.Click(f, "btnCancel"))
    End Function

    ''' <summary>Logs in online and expects to get in.</summary>
    Function LogInOnline(ByVal id As String, ByVal pwd As String, Optional ByVal srvType As String = "本机数据库") As LoginOutcome
        ' The only script step is the login itself, so success means the dialog closes on OK with
        ' no message box in between.
        Dim o As LoginOutcome = ShowLogin(EnterLogin(id, pwd, srvType))
        Assert.Equal(DialogResult.OK, o.Result)
        ' VV_ID is a Decimal, so it is converted to text before being compared with the typed id.
        Assert.Equal(id, CStr(o.UserInfo.VV_ID))
        Return o
    End Function

    ''' <summary>Logs in online with a password the server refuses: the message, the password box emptied, then 取消.</summary>
    Sub LogInOnlineRefused(ByVal id As String, ByVal pwd As String)
        ' Three steps in order: the credentials, the refusal box, then Login showing again. This
        ' shows that a refusal leaves the dialog open instead of closing it.
        Dim o As LoginOutcome = ShowLogin(EnterLogin(id, pwd),
                                          UiDriver.Message("用户或密码不对,请检查"),
                                          UiDriver.Window(Of Login)(Sub(f)
                                                                        ' After a refusal the password box must already be
                                                                        ' empty.
                                                                        Assert.Equal("", UiDriver.Find(Of TextBox)(f, "txtPass").Text)
                                                                        UiDriver.Click(f, "btnCancel")
                                                                    End Sub))
        ' Cancel, rather than OK, shows that the refused attempt never completed a login.
        Assert.Equal(DialogResult.Cancel, o.Result)
    End Sub

    ''' <summary>Logs in offline (离线身份验证) with the number the settings hold.</summary>
    Function LogInOffline(ByVal pwd As String, ByVal ParamArray more() As UiDriver.Answer) As LoginOutcome
        ' The offline step comes first. more appends whatever follows, for example a refusal box
        ' and then CancelLogin.
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(UiDriver.Window(Of Login)(Sub(f)
                                                  ' Ticking chkLocal must disable the number box and
                                                  ' fill it with the stored VVID. An online login has
                                                  ' to run first to write VVID and VVIDPWD.
                                                  UiDriver.Check(f, "chkLocal", True)
                                                  Dim cbxUser As ComboBox = UiDriver.Find(Of ComboBox)(f, "cbxUser")
                                                  Assert.False(cbxUser.Enabled)
                                                  Assert.Equal(Setting("VVID"), cbxUser.Text)
                                                  UiDriver.TypeText(f, "txtPass", pwd)
                                                  UiDriver.Click(f, "btnOK")
                                              End Sub))
        answers.AddRange(more)
        Return ShowLogin(answers.ToArray())
    End Function
End Module

''' <summary>The Login dialog: online against VVUSERS, offline against VVIDPWD, the test number 10009, and the settings it keeps.</summary>
<Collection("UI")>
Public Class LoginTests
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test starts from the shipped, empty
    ''' settings.
    ''' </summary>
    Public Sub New()
        ShippedSettings()
    End Sub

    <Fact>
    Public Sub OnlineLoginWithTheRightPasswordGetsIn()
        ' A fresh member for each test, because the server keeps its rows across runs.
        Dim id As String = NewMember("secret1")
        Dim o As LoginOutcome = LogInOnline(id, "secret1", "本地服务器")
        ' A successful login shows no message box at all.
        Assert.Empty(o.Ui.Messages)
        ' The dialog hands back the database picked, here the non-default one, so the default
        ' cannot pass by accident.
        Assert.Equal("本地服务器", o.SrvType)
        Assert.Equal(MemberRow(id).VV_NAME, o.UserInfo.VV_NAME)
    End Sub

    <Fact>
    Public Sub OnlineLoginWritesTheSettings()
        Dim id As String = NewMember("secret1")
        LogInOnline(id, "secret1", "本地服务器")
        ' After the first login the list holds just this number, and VVIDPWD holds the encrypted
        ' password for offline use.
        Assert.Equal(id, Setting("VVID_List"))
        Assert.Equal("本地服务器", Setting("ServerType"))
        Assert.Equal(id, Setting("VVID"))
        Assert.Equal(Safe.EnCrypt("secret1"), Setting("VVIDPWD"))
        ' A second member joins the list; the dialog opens next time on the last number and database.
        Dim id2 As String = NewMember("secret2")
        LogInOnline(id2, "secret2", "本机数据库")
        ' Each new number is appended after a comma, in the order of login.
        Assert.Equal(id & "," & id2, Setting("VVID_List"))
        Assert.Equal(id2, Setting("VVID"))
        Assert.Equal("本机数据库", Setting("ServerType"))
        ' A third opening changes nothing; it only checks what the dialog offers and then cancels.
        ShowLogin(UiDriver.Window(Of Login)(Sub(f)
                                                Dim cbxUser As ComboBox = UiDriver.Find(Of ComboBox)(f, "cbxUser")
                                                Assert.Equal(id2, cbxUser.Text)
                                                ' The drop-down lists the numbers in the same order
                                                ' as VVID_List.
                                                Assert.Equal(New String() {id, id2}, UiDriver.Items(cbxUser))
                                                Assert.Equal("本机数据库", UiDriver.Find(Of ComboBox)(f, "cbxSrvType").Text)
                                                UiDriver.Click(f, "btnCancel")
                                            End Sub))
    End Sub

    <Fact>
    Public Sub OnlineLoginWithAWrongPasswordIsRefusedAndWritesNothing()
        Dim id As String = NewMember("secret1")
        LogInOnlineRefused(id, "secret2")
        ' A refused attempt leaves all three keys as shipped, that is, empty.
        Assert.Equal("", Setting("VVID_List"))
        Assert.Equal("", Setting("VVID"))
        Assert.Equal("", Setting("VVIDPWD"))
    End Sub

    <Fact>
    Public Sub OfflineLoginTakesTheStoredPassword()
        Dim id As String = NewMember("secret1")
        ' The online login writes the VVID and VVIDPWD that the offline check reads.
        LogInOnline(id, "secret1")
        Dim o As LoginOutcome = LogInOffline("secret1")
        Assert.Equal(DialogResult.OK, o.Result)
        Assert.Equal(id, CStr(o.UserInfo.VV_ID))
        Assert.Empty(o.Ui.Messages)
    End Sub

    <Fact>
    Public Sub OfflineLoginWithAWrongPasswordIsRefused()
        Dim id As String = NewMember("secret1")
        LogInOnline(id, "secret1")
        ' The refusal box comes after the offline step, and then the dialog is cancelled.
        Dim o As LoginOutcome = LogInOffline("secret2", UiDriver.Message("用户或密码不对,请检查"), CancelLogin())
        Assert.Equal(DialogResult.Cancel, o.Result)
        Assert.Null(o.UserInfo)
    End Sub

    <Fact>
    Public Sub TheTestNumberGetsInWithoutAPassword()
        ' With no number stored the dialog offers 10009, which needs neither password nor server.
        Dim o As LoginOutcome = ShowLogin(UiDriver.Window(Of Login)(Sub(f)
                                                                        ' With an empty VVID, as shipped, the number box
                                                                        ' opens on 10009.
                                                                        Assert.Equal("10009", UiDriver.Find(Of ComboBox)(f, "cbxUser").Text)
                                                                        UiDriver.Click(f, "btnOK")
                                                                    End Sub))
        Assert.Equal(DialogResult.OK, o.Result)
        Assert.Equal(10009D, o.UserInfo.VV_ID)
        ' Logging in as the test number does not store it as VVID.
        Assert.Equal("", Setting("VVID"))
    End Sub

    <Theory>
    <InlineData("CALDAVIO")>
    <InlineData("POS")>
    Public Sub EachProgramsShippedSettingsOpenTheDialogQuietly(ByVal program As String)
        ' Runs once per program. Each run replaces the POS copy that the constructor installed.
        ShippedSettings(program)
        For Each key As String In New String() {"VVID_List", "ServerType", "VVID", "VVIDPWD"}
            Assert.Equal("", Setting(key))
        Next
        ' Opening and cancelling with empty settings must raise no message box.
        Dim o As LoginOutcome = ShowLogin(CancelLogin())
        Assert.Empty(o.Ui.Messages)
        Assert.Equal(DialogResult.Cancel, o.Result)
    End Sub
End Class

''' <summary>Registration (frmMemReg, from Login's 申请VV帐号) and its duplicate checks.</summary>
<Collection("UI")>
Public Class MemberRegistrationTests
    ''' <summary>
    ''' Each test starts from the shipped POS settings, so VVID_List is empty before registration.
    ''' </summary>
    Public Sub New()
        ShippedSettings()
    End Sub

    ''' <summary>Fills every box of frmMemReg as a user does; the place lists fill as the focus leaves the box above.</summary>
    Private Shared Sub FillForm(ByVal f As frmMemReg, ByVal strName As String, ByVal strMobile As String)
        ' The order of steps matters for the place boxes below. Each list fills only when focus
        ' leaves the box above it, so FocusOn comes between each pick and the next box's list
        ' check.
        UiDriver.TypeText(f, "txtName", strName)
        UiDriver.TypeText(f, "txtPass", "secret1")
        UiDriver.TypeText(f, "txtConfirmPass", "secret1")
        UiDriver.TypeText(f, "txtMobile", strMobile)
        UiDriver.TypeText(f, "txtEmail", "shop@example.com")
        Assert.Equal("中国", UiDriver.Find(Of ComboBox)(f, "cbxCountry").Text)
        ' The province list ends with an empty item, as do the city, county and question lists.
        Assert.Equal(New String() {"浙江", "江苏", "广东", ""}, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "cbxProvince")))
        UiDriver.Pick(f, "cbxProvince", "浙江")
        ' Moving focus into the city box fills its list from the province just picked. Without
        ' that step the list would still be empty when it is asserted.
        UiDriver.FocusOn(UiDriver.Find(Of ComboBox)(f, "cbxCity"))
        Assert.Equal(New String() {"杭州", "宁波", ""}, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "cbxCity")))
        UiDriver.Pick(f, "cbxCity", "杭州")
        UiDriver.FocusOn(UiDriver.Find(Of ComboBox)(f, "cbxCounty"))
        Assert.Equal(New String() {"西湖区", "余杭区", ""}, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "cbxCounty")))
        UiDriver.Pick(f, "cbxCounty", "西湖区")
        UiDriver.TypeText(f, "txtTxdz", "文三路1号")
        UiDriver.TypeText(f, "txtQtlx", "QQ 12345")
        ' All three question boxes offer the same five items, with the empty item last.
        Dim questions() As String = {"您母亲的姓名是？", "您出生在哪个城市？", "您的小学校名是？", "您最喜欢的颜色是？", ""}
        Assert.Equal(questions, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "ASK1")))
        Assert.Equal(questions, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "ASK2")))
        Assert.Equal(questions, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "ASK3")))
        UiDriver.Pick(f, "ASK1", "您母亲的姓名是？")
        UiDriver.TypeText(f, "ANS1", "王芳")
        UiDriver.Pick(f, "ASK2", "您出生在哪个城市？")
        UiDriver.TypeText(f, "ANS2", "杭州")
        ' The third question differs from the one NewMember uses, which shows that the stored ASK3
        ' follows the pick.
        UiDriver.Pick(f, "ASK3", "您的小学校名是？")
        UiDriver.TypeText(f, "ANS3", "实验小学")
    End Sub

    <Fact>
    Public Sub AMemberWithAllFieldsIsRegisteredAndListedForLogin()
        ' A unique name and a random mobile number keep the duplicate checks from refusing
        ' repeated runs.
        Dim strName As String = LibDb.Unique("shop")
        Dim strMobile As String = "137" & LibDb.Digits(8)
        ' Set inside a later step and read by the steps after it and after Run, through the
        ' closure.
        Dim strVV As String = Nothing
        ' Flow: the link on Login opens frmMemReg; submit raises the success box; the form stays
        ' open showing the number with submit disabled; closing it returns to Login, whose list
        ' now holds the number.
        Dim o As LoginOutcome = ShowLogin(
            UiDriver.Window(Of Login)(Sub(f) UiDriver.ClickLink(f, "lblReg")),
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              FillForm(f, strName, strMobile)
                                              UiDriver.Click(f, "btnSubmit")
                                          End Sub),
            UiDriver.Message("注册成功！您的VV号为:"),
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              strVV = UiDriver.Find(Of TextBox)(f, "txtVV").Text
                                              Assert.False(UiDriver.Find(Of Button)(f, "btnSubmit").Enabled)
                                              UiDriver.Click(f, "btnClose")
                                          End Sub),
            UiDriver.Window(Of Login)(Sub(f)
                                          Assert.Contains(strVV, UiDriver.Items(UiDriver.Find(Of ComboBox)(f, "cbxUser")))
                                          UiDriver.Click(f, "btnCancel")
                                      End Sub))
        ' The recorded text carries the full message with the new number, which the script step
        ' left out.
        Assert.Equal("注册成功！您的VV号为:" & strVV & ",请务必牢记！", Assert.Single(o.Ui.Messages))
        ' Registering also writes the new number into VVID_List.
        Assert.Equal(strVV, Setting("VVID_List"))

        Dim row As dsVVUser.VVUSERSRow = MemberRow(strVV)
        Assert.Equal(strName, row.VV_NAME)
        Assert.Equal(Safe.EnCrypt("secret1"), row.VV_PWD)
        Assert.Equal(strMobile, row.VV_MOBILE)
        Assert.Equal("shop@example.com", row.VV_MAIL)
        ' The five place and address boxes map to ADDR1 through ADDR5, and the other-contact box
        ' maps to CONT.
        Assert.Equal(New String() {"中国", "浙江", "杭州", "西湖区", "文三路1号", "QQ 12345"},
                     New String() {row.ADDR1, row.ADDR2, row.ADDR3, row.ADDR4, row.ADDR5, row.CONT})
        Assert.Equal(New String() {"您母亲的姓名是？", "您出生在哪个城市？", "您的小学校名是？"}, New String() {row.ASK1, row.ASK2, row.ASK3})
        Assert.Equal(New String() {Safe.EnCrypt("王芳"), Safe.EnCrypt("杭州"), Safe.EnCrypt("实验小学")}, New String() {row.ANS1, row.ANS2, row.ANS3})
        ' STATE, GRADE, REMAIN and GOLDS hold the defaults for a new member: 0, 0, 100 and 0.
        Assert.Equal(New Integer() {0, 0, 100, 0}, New Integer() {row.STATE, row.GRADE, row.REMAIN, row.GOLDS})

        ' The new member logs in with the password given.
        LogInOnline(strVV, "secret1")
    End Sub

    <Fact>
    Public Sub ANameTooShortIsRefusedAndNothingStored()
        ' "ab" plus two digits gives 4 characters, one under the minimum of 5 that the message
        ' names.
        Dim strName As String = "ab" & LibDb.Digits(2)
        ' The form is shown on its own, without going through Login.
        UiDriver.ShowDialog(New frmMemReg,
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              FillForm(f, strName, "137" & LibDb.Digits(8))
                                              UiDriver.Click(f, "btnSubmit")
                                          End Sub),
            UiDriver.Message("用户名长度不应小于5" & vbCrLf),
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              ' An empty number box and an enabled submit button
                                              ' show that no number was issued.
                                              Assert.Equal("", UiDriver.Find(Of TextBox)(f, "txtVV").Text)
                                              Assert.True(UiDriver.Find(Of Button)(f, "btnSubmit").Enabled)
                                              UiDriver.Click(f, "btnClose")
                                          End Sub))
        ' The server confirms that the refused name was not stored.
        Assert.False(IsNameTaken(strName))
        Assert.Equal("", Setting("VVID_List"))
    End Sub

    <Fact>
    Public Sub TheNameCheckTellsATakenNameFromAFreeOne()
        Dim strTaken As String = LibDb.Unique("shop")
        NewMember("secret1", strName:=strTaken)
        ' Two checks are made in one dialog. The message steps name no text, and the final
        ' assertion checks the two texts in order.
        Dim r As UiDriver.Result = UiDriver.Run(
            Sub()
                Using f As New frmMemReg
                    f.ShowDialog()
                End Using
            End Sub,
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              UiDriver.TypeText(f, "txtName", strTaken)
                                              UiDriver.Click(f, "btnFind")
                                          End Sub),
            UiDriver.Message(),
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              UiDriver.TypeText(f, "txtName", LibDb.Unique("shop"))
                                              UiDriver.Click(f, "btnFind")
                                          End Sub),
            UiDriver.Message(),
            UiDriver.Window(Of frmMemReg)(Sub(f) UiDriver.Click(f, "btnClose")))
        ' The first text is for the taken name, the second for the free one.
        Assert.Equal(New String() {"姓名已被注册", "该用户名可以使用!"}, r.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub ThePhoneCheckTellsATakenNumberFromAFreeOne()
        ' The free number below starts with 135, so it cannot equal this 136 number.
        Dim strTaken As String = "136" & LibDb.Digits(8)
        NewMember("secret1", strMobile:=strTaken)
        Dim r As UiDriver.Result = UiDriver.Run(
            Sub()
                Using f As New frmMemReg
                    f.ShowDialog()
                End Using
            End Sub,
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              UiDriver.TypeText(f, "txtMobile", strTaken)
                                              UiDriver.Click(f, "btnFind2")
                                          End Sub),
            UiDriver.Message(),
            UiDriver.Window(Of frmMemReg)(Sub(f)
                                              UiDriver.TypeText(f, "txtMobile", "135" & LibDb.Digits(8))
                                              UiDriver.Click(f, "btnFind2")
                                          End Sub),
            UiDriver.Message(),
            UiDriver.Window(Of frmMemReg)(Sub(f) UiDriver.Click(f, "btnClose")))
        Assert.Equal(New String() {"手机号已被注册", "该手机号可以使用!"}, r.Messages.ToArray())
    End Sub
End Class

''' <summary>Changing a password (frmPassChg, from Login's 修改密码) and recovering one (frmPassForget, then frmPassForgetChg, from 取回密码).</summary>
<Collection("UI")>
Public Class PasswordTests
    Public Sub New()
        ShippedSettings()
    End Sub

    <Fact>
    Public Sub AfterAChangeOnlyTheNewPasswordLogsIn()
        Dim id As String = NewMember("secret1")
        ' The online login stores VVID, which later offline logins check.
        LogInOnline(id, "secret1")
        Dim o As LoginOutcome = ShowLogin(
            UiDriver.Window(Of Login)(Sub(f)
                                          UiDriver.TypeText(f, "cbxUser", id)
                                          UiDriver.ClickLink(f, "lblChgPwd")
                                      End Sub),
            UiDriver.Window(Of frmPassChg)(Sub(f)
                                               ' The title carries the number that was typed into
                                               ' cbxUser before the link was clicked.
                                               Assert.Equal("密码修改,修改用户:" & id, f.Text)
                                               UiDriver.TypeText(f, "txtOldPass", "secret1")
                                               UiDriver.TypeText(f, "txtPass", "newpass1")
                                               UiDriver.TypeText(f, "txtConfirmPass", "newpass1")
                                               UiDriver.Click(f, "btnOk")
                                           End Sub),
            UiDriver.Message("密码修改成功"),
            CancelLogin())
        Assert.Equal(New String() {"密码修改成功"}, o.Ui.Messages.ToArray())
        ' The server now holds the new password, encrypted.
        Assert.Equal(Safe.EnCrypt("newpass1"), MemberRow(id).VV_PWD)

        ' The old password is refused and the new one is accepted.
        LogInOnlineRefused(id, "secret1")
        LogInOnline(id, "newpass1")
    End Sub

    <Fact>
    Public Sub AfterAChangeOfflineLoginTakesTheNewPassword()
        Dim id As String = NewMember("secret1")
        LogInOnline(id, "secret1")
        ' No number is typed here, so the change depends on the number the earlier online login
        ' stored.
        ShowLogin(UiDriver.Window(Of Login)(Sub(f) UiDriver.ClickLink(f, "lblChgPwd")),
                  UiDriver.Window(Of frmPassChg)(Sub(f)
                                                     UiDriver.TypeText(f, "txtOldPass", "secret1")
                                                     UiDriver.TypeText(f, "txtPass", "newpass1")
                                                     UiDriver.TypeText(f, "txtConfirmPass", "newpass1")
                                                     UiDriver.Click(f, "btnOk")
                                                 End Sub),
                  UiDriver.Message("密码修改成功"),
                  CancelLogin())
        ' Offline login checks VVIDPWD, so it shows the change also updated the stored password.
        Assert.Equal(DialogResult.OK, LogInOffline("newpass1").Result)
        Assert.Equal(DialogResult.Cancel, LogInOffline("secret1", UiDriver.Message("用户或密码不对,请检查"), CancelLogin()).Result)
    End Sub

    <Fact>
    Public Sub AWrongOldPasswordChangesNothing()
        Dim id As String = NewMember("secret1")
        Dim o As LoginOutcome = ShowLogin(
            UiDriver.Window(Of Login)(Sub(f)
                                          UiDriver.TypeText(f, "cbxUser", id)
                                          UiDriver.ClickLink(f, "lblChgPwd")
                                      End Sub),
            UiDriver.Window(Of frmPassChg)(Sub(f)
                                               UiDriver.TypeText(f, "txtOldPass", "secret9")
                                               UiDriver.TypeText(f, "txtPass", "newpass1")
                                               UiDriver.TypeText(f, "txtConfirmPass", "newpass1")
                                               UiDriver.Click(f, "btnOk")
                                           End Sub),
            UiDriver.Message("用户或旧密码不对"),
            UiDriver.Window(Of frmPassChg)(Sub(f) UiDriver.Click(f, "btnCancel")),
            CancelLogin())
        ' The recorded text ends with a line break that the script step left out.
        Assert.Equal(New String() {"用户或旧密码不对" & vbCrLf}, o.Ui.Messages.ToArray())
        ' A failed change leaves the stored password as it was.
        Assert.Equal(Safe.EnCrypt("secret1"), MemberRow(id).VV_PWD)
    End Sub

    ''' <summary>In frmPassForget: the number typed, the focus moved on (the questions show), the answers typed, 提交 pressed.</summary>
    Private Shared Function AnswerQuestions(ByVal id As String, ByVal ans3 As String) As UiDriver.Answer
        ' Moving focus fills the labels from the server. They must show NewMember's three
        ' questions in the order stored.
        Return UiDriver.Window(Of frmPassForget)(
            Sub(f)
                UiDriver.TypeText(f, "txtName", id)
                UiDriver.FocusOn(UiDriver.Find(Of TextBox)(f, "txtANS1"))
                Assert.Equal(New String() {"您母亲的姓名是？", "您出生在哪个城市？", "您最喜欢的颜色是？"},
                             New String() {UiDriver.Find(Of Label)(f, "lblASK1").Text, UiDriver.Find(Of Label)(f, "lblASK2").Text, UiDriver.Find(Of Label)(f, "lblASK3").Text})
                UiDriver.TypeText(f, "txtANS1", "王芳")
                UiDriver.TypeText(f, "txtANS2", "南京")
                ' Only the third answer varies; NewMember stored "blue" as the right one.
                UiDriver.TypeText(f, "txtANS3", ans3)
                UiDriver.Click(f, "btnSubmit")
            End Sub)
    End Function

    <Fact>
    Public Sub RightAnswersLetTheUserSetANewPassword()
        Dim id As String = NewMember("secret1")
        Dim o As LoginOutcome = ShowLogin(
            UiDriver.Window(Of Login)(Sub(f) UiDriver.ClickLink(f, "lblGetPwd")),
            AnswerQuestions(id, "blue"),
            UiDriver.Message("回答正确，验证通过"),
            UiDriver.Window(Of frmPassForgetChg)(Sub(f)
                                                     UiDriver.TypeText(f, "txtPass", "newpass2")
                                                     UiDriver.TypeText(f, "txtConfirmPass", "newpass2")
                                                     UiDriver.Click(f, "btnOk")
                                                 End Sub),
            UiDriver.Message("密码修改成功"),
            CancelLogin())
        Assert.Equal(New String() {"回答正确，验证通过", "密码修改成功"}, o.Ui.Messages.ToArray())
        LogInOnlineRefused(id, "secret1")
        LogInOnline(id, "newpass2")
    End Sub

    <Fact>
    Public Sub AWrongAnswerKeepsTheOldPassword()
        ' "red" differs from the stored third answer, so verification fails.
        Dim id As String = NewMember("secret1")
        Dim o As LoginOutcome = ShowLogin(
            UiDriver.Window(Of Login)(Sub(f) UiDriver.ClickLink(f, "lblGetPwd")),
            AnswerQuestions(id, "red"),
            UiDriver.Message("回答不正确，验证不通过"),
            UiDriver.Window(Of frmPassForget)(Sub(f) UiDriver.Click(f, "btnClose")),
            CancelLogin())
        Assert.Equal(New String() {"回答不正确，验证不通过"}, o.Ui.Messages.ToArray())
        ' The password stays as it was and still logs in.
        Assert.Equal(Safe.EnCrypt("secret1"), MemberRow(id).VV_PWD)
        LogInOnline(id, "secret1")
    End Sub

    <Fact>
    Public Sub AnUnknownNumberShowsNoQuestions()
        ShowLogin(UiDriver.Window(Of Login)(Sub(f) UiDriver.ClickLink(f, "lblGetPwd")),
                  UiDriver.Window(Of frmPassForget)(Sub(f)
                                                        ' A number assumed to belong to no member.
                                                        UiDriver.TypeText(f, "txtName", "99999999")
                                                        UiDriver.FocusOn(UiDriver.Find(Of TextBox)(f, "txtANS1"))
                                                        ' An unknown number shows a tip and leaves the
                                                        ' question labels blank.
                                                        Assert.Equal("没有该VV用户", UiDriver.Find(Of Label)(f, "lblTip").Text)
                                                        Assert.Equal("", UiDriver.Find(Of Label)(f, "lblASK1").Text)
                                                        UiDriver.Click(f, "btnClose")
                                                    End Sub),
                  CancelLogin())
    End Sub
End Class
