Option Strict Off
Option Explicit On 
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports PCLASS_B001
Imports PCLASS_C001
Imports libSpxx
Imports libReg
Imports libCity
Imports libLog
Imports DCLASS_001
Imports PCLASS_B001.pub
Imports PCLASS_C001.pub


Namespace pub
''' <summary>
''' Startup module that wires the whole client together. Main sets up the FTP client and log file,
''' then runs the login dialog. On a successful login, InitDb chooses a database by the server type
''' picked at login, stores that connection in the shared DataMe and DbType fields, and starts the
''' business modules on it. The modal full-screen sales window follows. The order matters: InitSrv
''' must run before InitDb, because the Access branch downloads its database through sFtp.
''' </summary>
Module modPub

    Public DbType As PCLASS_B001.pub.EnumDbType
    ''' <summary>
    ''' Holds whichever connection InitDb selects; until InitDb runs it is a bare Object, so modules
    ''' must not use it earlier.
    ''' </summary>
    Public DataMe As Object = New Object()
    Public DataRemote As New clsTSql()

    Public DataSql As New clsTSql()

    Public DataMdb As New clsTMdb()
    Public sComm As New clsTComm()
    Public sSafe As New clsTSafe()
    Public sCombo As New libSpxx.clsTCombo()
    Public sSpxx As New clsTSpxx()
    Public sVvUser As New clsTVVReg()
    Public sCsb As New clsTCsb()
    Public sCity As New clsTCity()
    Public sLog As New clsTLog()
    Public sFileLog As New clsTLogFile()
    Public sTmxx As New libTmxx.clsTTmxx()

    Public gVvUser As New dsVVUser()
    ''' <summary>
    ''' Nothing until a login succeeds; the LogOper calls in ShowLogin read its VV_ID, so they rely
    ''' on login having filled it.
    ''' </summary>
    Public gVvUserInfo As dsVVUser.VVUSERSRow

    Public svData As New DCLASS_001.srvData.S_YD()
    Public srvSale As New DCLASS_001.srvSale.S_SALE()
    Public sFtp As New clsTFtp()
    Public sRar As New clsTRar()
    Public sPrint As New clsTPosPrint()
    Public DsGolCsb As New libSpxx.dsCsb()
    ''' <summary>
    ''' The config name comes from the executable name, for example pos.exe gives pos.exe.config.
    ''' </summary>
    Public sConfig As New clsTConfig(System.IO.Path.GetFileName(Application.ExecutablePath) & ".config")
    Private login1 As New ralreMex.Login()

    ''' <summary>
    ''' Nothing before the first login, so the close-and-reopen branch in ShowLogin only runs if
    ''' ShowLogin is called again after a window was opened.
    ''' </summary>
    Private frm1 As frmSP_POS


    Public Sub GetCsb()
        ' Passes the global dataset in and merges the returned rows back into it, so code tables
        ' loaded earlier stay in place.
        DsGolCsb.Merge(sCsb.GetCsb(DsGolCsb))
    End Sub

    Public Sub InitSrv()
        Dim sFtpServer As String = "ftp.example"
        If ConfigurationSettings.AppSettings("FtpServer") <> "" Then sFtpServer = ConfigurationSettings.AppSettings("FtpServer")
        Dim sFtpPath As String = "/shop/web/down/"
        Dim sUser As String = ConfigurationSettings.AppSettings("FtpUser")
        Dim sPass As String = ConfigurationSettings.AppSettings("FtpPassword")
        sFtp.Init(sFtpServer, sFtpPath, sUser, sPass, IIf(ConfigurationSettings.AppSettings("FtpPort") <> "", ConfigurationSettings.AppSettings("FtpPort"), 21))
        ' The log name follows the executable name the same way, for example pos.exe gives
        ' pos.exe.log.
        sFileLog.LogFile = System.IO.Path.GetFileName(Application.ExecutablePath) & ".log"
    End Sub

<STAThread()> _
    Public Sub Main()
        '窗口事件里未处理的异常:如 Windows 上的默认做法,显示 ThreadExceptionDialog,用户可继续
        AddHandler Application.ThreadException, AddressOf ShowThreadException
        InitSrv()
        Call ShowLogin()
    End Sub

    Private Sub ShowThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        If New ThreadExceptionDialog(e.Exception).ShowDialog() = DialogResult.Abort Then Application.Exit()
    End Sub

    Public Function ShowLogin() As Boolean
        ' Only OK and Cancel are handled; any other dialog result skips both branches and the
        ' function returns its default False.
        Dim diag As DialogResult = login1.ShowDialog()

        If diag = DialogResult.OK Then
            ' The dialog is hidden, not closed, so gSrvType, gVvUser and gVvUserInfo can still be
            ' read below.
            login1.Hide()
            '打开数据库
            InitDb(login1.gSrvType)
            '写成功登陆操作员列表.

            gVvUser = login1.gVvUser
            gVvUserInfo = login1.gVvUserInfo

            sFileLog.LogOper("登陆", gVvUserInfo.VV_ID, "", "用户登陆")
            If Not IsNothing(frm1) Then
                frm1.Close()
                login1.Close()
            End If
            frm1 = New frmSP_POS()

            frm1.Left = 0
            frm1.Top = 0
            frm1.Width = Screen.PrimaryScreen.Bounds.Width
            frm1.Height = Screen.PrimaryScreen.Bounds.Height - 28
            GetCsb()
            ' This blocks until the sales window closes; the exit entry is logged only at the end
            ' of the session.
            frm1.ShowDialog()

            login1.Close()
            sFileLog.LogOper("登陆", gVvUserInfo.VV_ID, "", "用户退出")
            Return True

        ElseIf diag = DialogResult.Cancel Then
            sFileLog.LogOper("登陆", "未知用户", "", "用户取消登陆")
            Return False

        End If
    End Function
    Public Sub InitDb(ByVal strSrvType As String)
        Dim strDbSrv As String = "203.0.113.10"
        If ConfigurationSettings.AppSettings("RemoteServer") <> "" Then strDbSrv = ConfigurationSettings.AppSettings("RemoteServer")
        Dim strDbName As String = "sq_shop"
        Dim strUser As String = ConfigurationSettings.AppSettings("RemoteDbUser")
        Dim password As String = ConfigurationSettings.AppSettings("RemoteDbPassword")
        ' The remote connection is opened for every server type, because all three branches hand
        ' DataRemote to at least one module.
        DataRemote.ConnToSQLServer(strDbSrv, strDbName, strUser, password)

        If strSrvType = "远程服务器" Then
            DbType = PCLASS_B001.pub.EnumDbType.SqlServer
            DataMe = DataRemote
            sSpxx.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe, DataRemote)
            sVvUser.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sCsb.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sLog.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sCity.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sTmxx.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)

        ElseIf strSrvType = "本地服务器" Then
            DbType = PCLASS_B001.pub.EnumDbType.LocalSqlServer
            strDbSrv = ConfigurationSettings.AppSettings("Server")
            strDbName = "ydsale"
            strUser = ConfigurationSettings.AppSettings("LocalDbUser")
            password = ConfigurationSettings.AppSettings("LocalDbPassword")
            DataSql.ConnToSQLServer(strDbSrv, strDbName, strUser, password)
            DataMe = DataSql
            ' Only sSpxx is told it runs on a local server; the other modules get the SqlServer
            ' type with the local connection.
            sSpxx.init(PCLASS_B001.pub.EnumDbType.LocalSqlServer, DataMe, DataRemote)
            sVvUser.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sCsb.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sLog.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sCity.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)
            sTmxx.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataMe)

        Else
            DbType = PCLASS_B001.pub.EnumDbType.Access
            ' When no local database file exists, one is fetched over FTP into the startup folder
            ' before connecting.
            If System.IO.File.Exists("ydsale.mdb") = False Then
                sSpxx.GetSpxxDbToLocal(sFtp, Application.StartupPath)
            End If
            DataMdb.ConnToAccess("ydsale.mdb", "admin", "<MDB_PASSWORD>")
            DataMe = DataMdb
            ' Even in Access mode, sVvUser and sTmxx use the remote SQL Server connection, so that
            ' connection must succeed.
            sSpxx.init(PCLASS_B001.pub.EnumDbType.Access, DataMdb, DataRemote)
            sVvUser.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataRemote)
            sCsb.init(PCLASS_B001.pub.EnumDbType.Access, DataMdb)
            sLog.init(PCLASS_B001.pub.EnumDbType.Access, DataMdb)
            sCity.init(PCLASS_B001.pub.EnumDbType.Access, DataMdb)
            sTmxx.init(PCLASS_B001.pub.EnumDbType.SqlServer, DataRemote)
        End If
    End Sub
End Module
End Namespace
