Imports System.IO
Imports System.Threading
Imports System.Configuration

Imports PCLASS_B001.pub
Imports PCLASS_C001.pub

Imports DCLASS_001.srvCache
Imports DCLASS_001.srvData

Imports libCity
Imports libSpxx
Imports libTmxx
Imports libReg
Imports libLog

Imports Microsoft.VisualBasic.DateAndTime


Namespace pub
''' <summary>
''' Holds the program's process-wide state and its startup sequence. Main sets up FTP and the log
''' file, then ShowLogin runs the login dialog. After a successful login, InitDb points DataMe and
''' the shared helper classes at one database for the chosen server type. ShowLogin then copies the
''' user data, fills and sizes the main window, loads settings through GetCsb and shows the main
''' window modally. GetCsb reads through sCsb, which only InitDb binds to a connection, so it must
''' run after InitDb. Every public field is a global that other windows read directly.
''' </summary>
Module modPub

    '工程内定义的模块一级全局变量，包括登陆数据变量、全局公共类（包括系统级和外接类）、全局数据变量
    '1)系统级公共类(主要是设计框架所需要的类)；
    Public DbType As EnumDbType = New EnumDbType
    ''' <summary>
    ''' Active connection: InitDb sets it to DataRemote, DataSql or DataMdb, and passes it to most
    ''' of the shared classes.
    ''' </summary>
    Public DataMe As Object = New Object
    ''' <summary>
    ''' Opened by InitDb in every mode, because sSpxx always receives it and, in Access mode,
    ''' sVvUser and sTmxx use it as their connection.
    ''' </summary>
    Public DataRemote As clsTSql = New clsTSql
    Public DataSql As clsTSql = New clsTSql
    Public DataMdb As clsTMdb = New clsTMdb
    Public sComm As clsTComm = New clsTComm
    Public sChn As clsTChn = New clsTChn  '编码字节处理
    Public sSafe As clsTSafe = New clsTSafe
    ''' <summary>
    ''' Built from the executable's file name only, so the path resolves against the current
    ''' directory.
    ''' </summary>
    Public sConfig As clsTConfig = New clsTConfig(Path.GetFileName(Application.ExecutablePath) & ".config")

    '2)工程服务类；
    Public svCache As S_DB = New S_DB  '服务类，用于数据缓冲，如登陆数据对象必须通过该类获取；
    Public svData As S_YD = New S_YD  '日常数据收发集成在一起的类，数据监控显示；

    '3)业务共用公共类；
    Public sCombo As clsTCombo = New clsTCombo  '处理下拉列表框
    Public sTree As clsTTree = New clsTTree  '处理树列表类
    Public sVvUser As clsTVVReg = New clsTVVReg
    Public sCsb As clsTCsb = New clsTCsb

    '4)本程序自己的公共类--log,error,task,rar,...;
    Public sLog As clsTLog = New clsTLog
    Public sFileLog As clsTLogFile = New clsTLogFile
    Public sCity As libCity.clsTCity = New clsTCity
    Public sTmxx As clsTTmxx = New clsTTmxx
    Public sSpxx As clsTSpxx = New clsTSpxx
    Public sFtp As clsTFtp = New clsTFtp
    Public sRar As clsTRar = New clsTRar

    '工程共用数据变量
    '------------------------------------------------------------------------
    Public DsGolCsb As libSpxx.dsCsb = New libSpxx.dsCsb

    ''' <summary>
    ''' Merge rather than replacement keeps the same DsGolCsb instance, so windows already holding a
    ''' reference to it see the new rows.
    ''' </summary>
    Public Sub GetCsb()
        DsGolCsb.Merge(sCsb.GetCsb(DsGolCsb))
    End Sub

    ''' <summary>
    ''' Main calls this before login, so the FTP settings are ready when InitDb takes the Access
    ''' path and needs to download the file.
    ''' </summary>
    Public Sub InitSrv()
        Dim sFtpServer As String = ConfigurationSettings.AppSettings("FtpServer")
        Dim sFtpPort As String = ConfigurationSettings.AppSettings("FtpPort")
        sFtp.Init(IIf(sFtpServer = "", "ftp.example", sFtpServer), "/ixderen/web/down/", ConfigurationSettings.AppSettings("FtpUser"), ConfigurationSettings.AppSettings("FtpPassword"), IIf(sFtpPort = "", 21, sFtpPort))
        ' A bare file name, so the log is written relative to the current directory.
        sFileLog.LogFile = Path.GetFileName(Application.ExecutablePath) & ".log"
    End Sub

    '工程登陆用全局变量
    '------------------------------------------------------------------------
    Private frmMainIn As frmMain
    Public th1 As Thread
    Public th2 As Thread
    ''' <summary>
    ''' An empty dataset until login succeeds; ShowLogin then replaces it with the login dialog's
    ''' own instance.
    ''' </summary>
    Public gVvUser As dsVVUser = New dsVVUser
    ''' <summary>
    ''' Stays Nothing until ShowLogin copies the row, so reading it before login fails.
    ''' </summary>
    Public gVvUserInfo As dsVVUser.VVUSERSRow
    ''' <summary>
    ''' Kept at module level so its results can still be read after ShowLogin hides it.
    ''' </summary>
    Private login1 As ralreMex.Login = New ralreMex.Login

    ''' <summary>
    ''' The return value of ShowLogin is ignored, so the process ends once that call returns.
    ''' </summary>
    <STAThread()> Sub Main()
        '窗口事件里未处理的异常:如 Windows 上的默认做法,显示 ThreadExceptionDialog,用户可继续
        AddHandler Application.ThreadException, AddressOf ShowThreadException
        InitSrv()
        ShowLogin()
    End Sub

    Private Sub ShowThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        If New ThreadExceptionDialog(e.Exception).ShowDialog() = DialogResult.Abort Then Application.Exit()
    End Sub

    '绑定新的数据集前取消按行头选中的行:如 Windows 上换数据源即不再选中;Mono 的 DataGrid 仍记着这些行号,
    '列表变短后下次点表格即越界
    Public Sub UnSelectGridRows(ByVal dg As DataGrid)
        If dg.DataSource Is Nothing Then Exit Sub
        For i As Integer = 0 To dg.BindingContext(dg.DataSource, dg.DataMember).Count - 1
            dg.UnSelect(i)
        Next
    End Sub

    Public Function ShowLogin() As Boolean
        '显示登陆窗口，接受用户登陆名称和密码
        Dim dropResult As System.Windows.Forms.DialogResult
        dropResult = login1.ShowDialog()
        ' The check uses And, not AndAlso, so login1.gVvUser must exist even after Cancel. OK with
        ' zero user rows falls through to the final Else and returns False.
        If dropResult = DialogResult.OK And login1.gVvUser.VVUSERS.Count > 0 Then
            login1.Hide()

            '初始化数据库连接
            InitDb(login1.gSrvType)
            '赋值登陆信息
            gVvUser = login1.gVvUser ' 该数据集已经保护，一定允许其他窗口调用，如core调用时就需要一个全局的user集；
            gVvUserInfo = login1.gVvUserInfo

            frmMainIn = New frmMain
            frmMainIn.Hide()

            frmMainIn.sbpUser.Text = "VV号:" & gVvUserInfo.VV_ID
            frmMainIn.strUser = gVvUserInfo.VV_ID

            frmMainIn.sbpProduct.Text = "微利网"
            frmMainIn.sbpStatus.Text = "状态:正常"
            frmMainIn.sbpServer.Text = login1.gSrvType
            frmMainIn.sbpTime.Text = "登陆:" & Now.ToString

            frmMainIn.Left = 0
            frmMainIn.Top = 0
            frmMainIn.Width = Screen.PrimaryScreen.Bounds.Width
            frmMainIn.Height = Screen.PrimaryScreen.Bounds.Height - 28

            '获取系统设置
            GetCsb()

            '启动定时器
            frmMainIn.Timer1.Enabled = True

            '启用公用的主菜单定义
            Try
                frmMainIn.Menu = frmMainIn.mnuAdmin
                ' This call blocks until the main window closes; only then is the login dialog
                ' closed. An exception from either call is shown, and False is returned.
                frmMainIn.ShowDialog()
                '关闭登陆窗口
                login1.Close()
            Catch ex As Exception '捕获异常
                MsgBox("出错:" & ex.Message)
                Return False
            End Try
            Return True
        ElseIf dropResult = DialogResult.Cancel Then
            Return False
        Else
            ' Reached for OK with no user rows and for any result other than OK or Cancel.
            Return False
        End If
    End Function

    ''' <summary>
    ''' The label must match one of the two compared strings exactly; any other value, including
    ''' Nothing, selects the Access file.
    ''' </summary>
    Public Sub InitDb(ByVal strSrvType As String)
        Dim strServer, strDatabase, strUid, strPwd As String
        strServer = "203.0.113.10"
        If ConfigurationSettings.AppSettings("RemoteServer") <> "" Then strServer = ConfigurationSettings.AppSettings("RemoteServer")
        strDatabase = "sq_jalderix"
        strUid = ConfigurationSettings.AppSettings("RemoteDbUser")
        strPwd = ConfigurationSettings.AppSettings("RemoteDbPassword")
        DataRemote.ConnToSQLServer(strServer, strDatabase, strUid, strPwd)

        If strSrvType = "远程服务器" Then
            DbType = EnumDbType.SqlServer
            DataMe = DataRemote

            '初始化共用类
            sSpxx.init(DbType.SqlServer, DataMe, DataRemote)  '[update]商品基础信息套件类主体
            sVvUser.init(DbType.SqlServer, DataMe)
            sCsb.init(DbType.SqlServer, DataMe)
            sLog.init(DbType.SqlServer, DataMe)   '记录事件
            sCity.init(DbType.SqlServer, DataMe) '省市县镇基础资料
            sTmxx.init(DbType.SqlServer, DataMe) '条目信息

        ElseIf strSrvType = "本地服务器" Then
            DbType = EnumDbType.LocalSqlServer
            ' AppSettings returns Nothing when the Server key is absent from the config file.
            strServer = ConfigurationSettings.AppSettings("Server")
            strDatabase = "ydsale"
            strUid = ConfigurationSettings.AppSettings("LocalDbUser")
            strPwd = ConfigurationSettings.AppSettings("LocalDbPassword")
            DataSql.ConnToSQLServer(strServer, strDatabase, strUid, strPwd)
            DataMe = DataSql

            '初始化共用类 （数据的）
            sSpxx.init(DbType.LocalSqlServer, DataMe, DataRemote)  'remote 强制升级本地商品数据
            sVvUser.init(DbType.SqlServer, DataMe)
            sCsb.init(DbType.SqlServer, DataMe)
            sLog.init(DbType.SqlServer, DataMe)
            sCity.init(DbType.SqlServer, DataMe)   '城市单独处理,决定不用，采用传统方法
            sTmxx.init(DbType.SqlServer, DataMe)

        Else
            DbType = EnumDbType.Access
            ' The relative name is checked against the current directory, while sSpxx is asked to
            ' fetch the file over sFtp into the startup folder.
            If File.Exists("ydsale.mdb") = False Then
                sSpxx.GetSpxxDbToLocal(sFtp, Application.StartupPath)
            End If
            DataMdb.ConnToAccess("ydsale.mdb", "admin", "<MDB_PASSWORD>")
            DataMe = DataMdb

            '初始化共用类
            sSpxx.init(DbType.Access, DataMdb, DataRemote) '参数顺序不变，传给类体的参数可变
            ' In Access mode, sVvUser and sTmxx use the remote connection. sCity gets DataMe,
            ' which is the Access connection here, and sCsb and sLog use the Access file.
            sVvUser.init(DbType.SqlServer, DataRemote)
            sCsb.init(DbType.Access, DataMdb)
            sLog.init(DbType.Access, DataMdb)
            sCity.init(DbType.SqlServer, DataMe)
            sTmxx.init(DbType.SqlServer, DataRemote)

        End If
    End Sub

End Module
End Namespace
