Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports CALDAVIO
Imports libReg
Imports PCLASS_B001.pub

''' <summary>
''' CALDAVIO for tests. <see cref="Login"/> does what pub.modPub.ShowLogin does once its login dialog has said
''' OK: InitDb with the chosen server type, gVvUser/gVvUserInfo from a VVUSERS row, a new frmMain with its status bar
''' filled, GetCsb, the admin menu. <see cref="Run"/> shows that frmMain modally under UiDriver, as ShowLogin does,
''' and the answers then drive it; <see cref="Open"/> opens a window from frmMain's menus as a user does (a click on
''' the menu item, then the new MDI child). modPub is a Friend module of the program, so its globals and Subs are
''' reached by reflection (<see cref="PubValue"/>, <see cref="CallPub"/>).
''' </summary>
''' <remarks>
''' <para>Settings: Tests.dll.config holds what the program reads from its process config (frmMain.Text, RemoteServer,
''' Server, FtpServer...). Both SQL modes run on the stand-ins the tests start (remote 127.0.0.1:14330, local
''' 127.0.0.1:14331).</para>
''' <para>Access mode: InitDb opens ydsale.mdb in the current directory and fetches it over FTP into
''' Application.StartupPath only when it is missing there; under xunit StartupPath is the runner's own folder, so
''' Login first puts a fresh ydsale.mdb (stubs/ydsale/make_ydsale.py, what the FTP stand-in serves) into the current
''' directory.</para>
''' </remarks>
Friend NotInheritable Class CaldavioHost
    Private Sub New()
    End Sub

    ''' <summary>The login's server types as InitDb tests them; any other text (the dialog's 本机数据库) is the Access file.</summary>
    Public Const Remote As String = "远程服务器"
    Public Const Local As String = "本地服务器"
    Public Const Access As String = "本机数据库"
    ''' <summary>The offline test user the login dialog lets in without a password.</summary>
    Public Const TestUser As String = "10009"

    Private Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
    Private Shared ReadOnly ModPubType As Type = InitModPub(GetType(frmMain).Assembly.GetType("CALDAVIO.pub.modPub", True), "frmMain.Text")

    ''' <summary>
    ''' Runs modPub's initializer, which makes the SOAP proxies S_DB and S_YD. Mono's System.Web then puts its own
    ''' configuration system in place of the process's (ConfigurationManager.configSystem, ConfigurationSettings.config);
    ''' xunit's test domain has no web application, and that system finds no appSettings there, so frmMain.Text,
    ''' RemoteServer and Server would read as missing. The process's configuration system (Tests.dll.config) is put
    ''' back once the initializer has run, or, if something in the process had already let System.Web in, a new one.
    ''' The POS tests run POS.pub.modPub's initializer the same way; strKey is a setting the process's config holds.
    ''' </summary>
    Friend Shared Function InitModPub(ByVal t As Type, ByVal strKey As String) As Type
        Dim fields() As FieldInfo = {GetType(Configuration.ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static),
                                     GetType(Configuration.ConfigurationSettings).GetField("config", BindingFlags.NonPublic Or BindingFlags.Static)}
        Dim saved(fields.Length - 1) As Object
        Configuration.ConfigurationManager.AppSettings.Get(strKey)   ' the process's system, loaded
        For i As Integer = 0 To fields.Length - 1
            If fields(i) IsNot Nothing Then saved(i) = fields(i).GetValue(Nothing)
        Next
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle)
        For i As Integer = 0 To fields.Length - 1
            If fields(i) IsNot Nothing AndAlso saved(i) IsNot Nothing Then fields(i).SetValue(Nothing, saved(i))
        Next
        If Configuration.ConfigurationManager.AppSettings(strKey) Is Nothing AndAlso fields(0) IsNot Nothing Then
            Dim client As Type = GetType(Configuration.ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem")
            If client IsNot Nothing Then fields(0).SetValue(Nothing, Activator.CreateInstance(client, True))
        End If
        Return t
    End Function

#Region "modPub"
    ''' <summary>A global of CALDAVIO.pub.modPub (DataMe, sSpxx, sLog, DsGolCsb, gVvUserInfo...).</summary>
    Public Shared Function PubValue(Of T)(ByVal name As String) As T
        Return CType(ModPubType.GetField(name, AnyMember).GetValue(Nothing), T)
    End Function

    Public Shared Sub SetPubValue(ByVal name As String, ByVal value As Object)
        ModPubType.GetField(name, AnyMember).SetValue(Nothing, value)
    End Sub

    ''' <summary>Calls a Sub or Function of modPub (InitDb, GetCsb).</summary>
    Public Shared Function CallPub(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Try
            Return ModPubType.GetMethod(name, AnyMember).Invoke(Nothing, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>The connection InitDb chose (clsTSql or clsTMdb): modPub.DataMe.</summary>
    Public Shared ReadOnly Property Db As Object
        Get
            Return PubValue(Of Object)("DataMe")
        End Get
    End Property

    ''' <summary>A control, menu item or other part of a form by its designer name (the designer makes them Friend).</summary>
    Public Shared Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim p As PropertyInfo = owner.GetType().GetProperty(name, AnyMember)
        If p IsNot Nothing Then Return CType(p.GetValue(owner, Nothing), T)
        Dim f As FieldInfo = owner.GetType().GetField(name, AnyMember)
        If f Is Nothing Then f = owner.GetType().GetField("_" & name, AnyMember)
        If f Is Nothing Then Throw New ArgumentException(owner.GetType().Name & " has no member " & name)
        Return CType(f.GetValue(owner), T)
    End Function
#End Region

#Region "Login"
    ''' <summary>
    ''' After the login dialog, as ShowLogin: InitDb(strSrvType); gVvUser/gVvUserInfo (the offline test user as the
    ''' dialog makes it, or a member's VVUSERS row from the remote server as CheckPass reads it); New frmMain with
    ''' sbpUser "VV号:", strUser, sbpProduct, sbpStatus, sbpServer (the server type), sbpTime "登陆:" and now; GetCsb;
    ''' Timer1 on; Menu = mnuAdmin. The form is made on the calling thread and not shown; call it on the thread that
    ''' will show it (inside UiDriver.Run, as <see cref="Run"/> does).
    ''' </summary>
    Public Shared Function Login(ByVal strSrvType As String, Optional ByVal strVvId As String = TestUser) As frmMain
        If strSrvType <> Remote AndAlso strSrvType <> Local Then FreshMdb()

        Dim ds As New dsVVUser
        If strVvId = TestUser Then
            ' as Login.btnOK_Click makes user 10009
            Dim row As dsVVUser.VVUSERSRow = ds.VVUSERS.NewVVUSERSRow()
            row.VV_ID = CDec(strVvId)
            row.VV_NAME = strVvId
            row.VV_PWD = ""
            row.VV_MOBILE = ""
            row.VV_MAIL = ""
            row.ASK1 = ""
            row.ANS1 = ""
            row.ASK2 = ""
            row.ASK3 = ""
            row.ANS2 = ""
            row.ANS3 = ""
            row.GRADE = 0
            row.REMAIN = 0
            ds.VVUSERS.AddVVUSERSRow(row)
        Else
            Dim reg As New clsTVVReg
            reg.init(EnumDbType.SqlServer, LibDb.Remote())
            reg.GetUserProp(ds, strVvId)
            If ds.VVUSERS.Count = 0 Then Throw New ArgumentException("no member " & strVvId & " on the remote server")
        End If

        CallPub("InitDb", strSrvType)
        SetPubValue("gVvUser", ds)
        SetPubValue("gVvUserInfo", ds.VVUSERS(0))
        Dim info As dsVVUser.VVUSERSRow = ds.VVUSERS(0)

        Dim main As New frmMain
        main.Hide()
        Part(Of StatusBarPanel)(main, "sbpUser").Text = "VV号:" & info.VV_ID
        main.strUser = info.VV_ID
        Part(Of StatusBarPanel)(main, "sbpProduct").Text = "微利网"
        Part(Of StatusBarPanel)(main, "sbpStatus").Text = "状态:正常"
        Part(Of StatusBarPanel)(main, "sbpServer").Text = strSrvType
        Part(Of StatusBarPanel)(main, "sbpTime").Text = "登陆:" & Now.ToString
        main.Left = 0
        main.Top = 0
        main.Width = Screen.PrimaryScreen.Bounds.Width
        main.Height = Screen.PrimaryScreen.Bounds.Height - 28

        ' ShowLogin merges into the one DsGolCsb of a fresh process; a second login in this process starts it empty too.
        PubValue(Of DataSet)("DsGolCsb").Clear()
        CallPub("GetCsb")
        Part(Of Timer)(main, "Timer1").Enabled = True
        main.Menu = Part(Of MainMenu)(main, "mnuAdmin")
        Return main
    End Function

    ''' <summary>
    ''' Logs in (<see cref="Login"/>) and shows frmMain modally, as ShowLogin does, under UiDriver.Run with these
    ''' answers; the last answer should close frmMain (<see cref="CloseMain"/>). Gives what UiDriver saw.
    ''' </summary>
    Public Shared Function Run(ByVal strSrvType As String, ByVal ParamArray answers() As UiDriver.Answer) As UiDriver.Result
        Return RunAs(strSrvType, TestUser, answers)
    End Function

    Public Shared Function RunAs(ByVal strSrvType As String, ByVal strVvId As String, ByVal ParamArray answers() As UiDriver.Answer) As UiDriver.Result
        Return UiDriver.Run(Sub()
                                Dim main As frmMain = Login(strSrvType, strVvId)
                                Try
                                    main.ShowDialog()
                                Finally
                                    main.Dispose()
                                End Try
                            End Sub, answers)
    End Function

    ''' <summary>An answer for the next window of type T that does act there (T a form; frmMain itself included).</summary>
    Public Shared Function InWindow(Of T As Form)(ByVal act As Action(Of T)) As UiDriver.Answer
        Return UiDriver.Window(Of T)(act)
    End Function

    ''' <summary>An answer that closes frmMain from whatever window is on top (frmMain or one of its children), ending <see cref="Run"/>.</summary>
    Public Shared Function CloseMain() As UiDriver.Answer
        Return UiDriver.Window("close frmMain", Function(f) TypeOf f Is frmMain OrElse TypeOf f.MdiParent Is frmMain,
                               Sub(f) MainOf(f).Close())
    End Function

    ''' <summary>
    ''' An answer for the MDI child of type T on top: the top window is a T, or frmMain with a T as its active MDI
    ''' child (opened by <see cref="Open"/> in an earlier answer).
    ''' </summary>
    Public Shared Function Child(Of T As Form)(ByVal act As Action(Of T)) As UiDriver.Answer
        Return UiDriver.Window("window " & GetType(T).Name & " in frmMain",
                               Function(f) TypeOf f Is T OrElse (TypeOf f Is frmMain AndAlso TypeOf f.ActiveMdiChild Is T),
                               Sub(f) act(DirectCast(If(TypeOf f Is T, f, f.ActiveMdiChild), T)))
    End Function

    ''' <summary>The rows a DataGrid shows (its CurrencyManager's list), as DataRowViews.</summary>
    Public Shared Function GridRows(ByVal dg As DataGrid) As List(Of Data.DataRowView)
        Dim list As New List(Of Data.DataRowView)
        If dg.DataSource Is Nothing Then Return list
        Dim cm As CurrencyManager = CType(dg.BindingContext(dg.DataSource, dg.DataMember), CurrencyManager)
        For i As Integer = 0 To cm.Count - 1
            list.Add(CType(cm.List(i), Data.DataRowView))
        Next
        Return list
    End Function

    ''' <summary>frmMain for f: f itself or its MDI parent.</summary>
    Public Shared Function MainOf(ByVal f As Form) As frmMain
        If TypeOf f Is frmMain Then Return DirectCast(f, frmMain)
        Return DirectCast(f.MdiParent, frmMain)
    End Function

    ''' <summary>Makes a fresh ydsale.mdb in the current directory (the Jet stand-in's file, as the FTP stand-in serves it).</summary>
    Public Shared Sub FreshMdb()
        Dim strMdb As String = Path.GetFullPath("ydsale.mdb")
        If File.Exists(strMdb) Then File.Delete(strMdb)
        Dim strScript As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "ydsale", "make_ydsale.py"))
        Dim psi As New ProcessStartInfo("/usr/bin/python3", strScript & " --mdb " & strMdb)
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim strErr As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("make_ydsale.py: " & strErr)
        End Using
    End Sub
#End Region

#Region "Menus"
    ''' <summary>
    ''' Clicks the menu item reached by these captions in frmMain's menu (a caption matches without its "(&amp;X)"
    ''' mnemonic, and "第二步:录入商品信息" also by what follows the colon) and gives the MDI child of type T it opened.
    ''' Call it on frmMain's thread, e.g. from an answer: Open(Of frmCSB)(MainOf(f), "系统管理", "代码管理").
    ''' </summary>
    Public Shared Function Open(Of T As Form)(ByVal main As Form, ByVal ParamArray captions() As String) As T
        Dim before As New HashSet(Of Form)(main.MdiChildren)
        MenuItem(main, captions).PerformClick()
        For Each f As Form In main.MdiChildren
            If TypeOf f Is T AndAlso Not before.Contains(f) Then Return DirectCast(f, T)
        Next
        Throw New InvalidOperationException("menu " & String.Join(" › ", captions) & " opened no " & GetType(T).Name)
    End Function

    ''' <summary>The menu item reached by these captions in the form's menu.</summary>
    Public Shared Function MenuItem(ByVal main As Form, ByVal ParamArray captions() As String) As MenuItem
        Dim items As Menu.MenuItemCollection = main.Menu.MenuItems
        Dim found As MenuItem = Nothing
        For Each caption As String In captions
            found = Nothing
            For Each mi As MenuItem In items
                Dim s As String = Regex.Replace(mi.Text, "\(&.\)$", "").Replace("&", "")
                If s = caption OrElse s.EndsWith(":" & caption) Then found = mi : Exit For
            Next
            If found Is Nothing Then Throw New ArgumentException("no menu item " & caption & " in " & String.Join(" › ", captions))
            items = found.MenuItems
        Next
        Return found
    End Function
#End Region
End Class
