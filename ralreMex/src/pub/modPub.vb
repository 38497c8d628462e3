Imports System.Threading
Imports libSpxx.clsTUsers
Imports PCLASS_B001.pub
Namespace pub
Module modPub

    Public th1 As Thread
    Public th2 As Thread

    Public DbType As EnumDbType
    ''' <summary>
    ''' DataMe is typed Object and starts as an empty placeholder. InitRemoteDb replaces it with
    ''' DataRemote, so every service initialized afterwards shares that one connection object.
    ''' </summary>
    Public DataMe As Object = New Object
    Public DataRemote As New clsTSql
    Public DataSql As New clsTSql
    Public DataMdb As New clsTMdb
    Public sComm As New clsTComm
    Public sChn As New PCLASS_C001.pub.clsTChn
    Public sSafe As clsTSafe = New clsTSafe
    ''' <summary>
    ''' Only the executable's bare file name plus ".config" is passed, with no folder. For example,
    ''' "app.exe" becomes "app.exe.config".
    ''' </summary>
    Public sConfig As clsTConfig = New clsTConfig(System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath) + ".config")
    Public sCombo As New libSpxx.clsTCombo
    Public sTree As New libSpxx.clsTTree
    Public sUser As New libSpxx.clsTUsers
    Public sCsb As New libSpxx.clsTCsb
    Public sLog As New libLog.clsTLog
    Public sCity As New libCity.clsTCity
    Public sFtp As New clsTFtp
    Public sRar As New PCLASS_C001.pub.clsTRar
    Public DsGolCsb As New libSpxx.dsCsb '全局用
    Public gUserInfo As struUser
    Public sVvUser As New libReg.clsTVVReg

    Sub GetCsb()
        ' The global dataset is handed to sCsb.GetCsb, and whatever comes back is merged into that
        ' same dataset.
        DsGolCsb.Merge(sCsb.GetCsb(DsGolCsb))
    End Sub
    Public Sub InitSrv()
        Dim sFtpServer As String = System.Configuration.ConfigurationSettings.AppSettings("FtpServer")
        Dim sFtpPort As String = System.Configuration.ConfigurationSettings.AppSettings("FtpPort")
        sFtp.Init(IIf(sFtpServer = "", "files.example", sFtpServer), "/ftpuser/web/down/", System.Configuration.ConfigurationSettings.AppSettings("LoginFtpUser"), System.Configuration.ConfigurationSettings.AppSettings("LoginFtpPassword"), IIf(sFtpPort = "", 21, sFtpPort))
    End Sub
    Public Sub InitRemoteDb()
        Dim strSrv As String = "203.0.113.10"
        If System.Configuration.ConfigurationSettings.AppSettings("RemoteServer") <> "" Then strSrv = System.Configuration.ConfigurationSettings.AppSettings("RemoteServer")
        Dim strDb As String = "sq_appdb"
        Dim strUid As String = System.Configuration.ConfigurationSettings.AppSettings("LoginDbUser")
        Dim strPwd As String = System.Configuration.ConfigurationSettings.AppSettings("LoginDbPassword")
        ' The connection is opened first, then DataMe is repointed. The order matters because each
        ' init call below receives DataMe and must get the connected DataRemote, not the
        ' placeholder.
        DataRemote.ConnToSQLServer(strSrv, strDb, strUid, strPwd)
        DataMe = DataRemote
        ' All four services get the SqlServer type and the same DataMe instance, so they share one
        ' connection.
        sCity.init(EnumDbType.SqlServer, DataMe)
        sCsb.init(EnumDbType.SqlServer, DataMe)
        sLog.init(EnumDbType.SqlServer, DataMe)
        sVvUser.init(EnumDbType.SqlServer, DataMe)
    End Sub

End Module


End Namespace
