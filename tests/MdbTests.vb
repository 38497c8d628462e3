Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets
Imports PCLASS_B001.pub

''' <summary>
''' The Access mode through clsTMdb, as the programs use it, on the Jet stand-in (stubs/OleDb) and a fresh
''' ydsale.mdb made from db/schema.sql by stubs/ydsale/make_ydsale.py; and ydsale.rar fetched over FTP.
''' Each test works in a folder of its own, made the current directory, as Jet names ydsale.mdb relative to it.
''' </summary>
<Collection("CurrentDirectory")>
Public Class MdbTests

    <Fact>
    Public Sub ClsTMdbHoldsNoMonoOleDbObject()
        Dim mdb As New clsTMdb
        Assert.Same(GetType(clsTMdb).Assembly, mdb.cnnData.GetType().Assembly)
        Assert.Same(GetType(clsTMdb).Assembly, mdb.dapData.SelectCommand.GetType().Assembly)
        ' Mono's OleDbCommand ended the process from its finalizer.
        mdb = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    <Fact>
    Public Sub GetDataSetTakesADateRange()
        Using f As New MdbFolder()
            Dim mdb As clsTMdb = f.Mdb()
            For Each v As String In {"#2026-11-30 23:00#,'before'", "#2026-12-15 08:30:00#,'inside'", "#2026-12-31 23:59#,'last day'", "#2027-01-01#,'after'"}
                Assert.Equal(1, mdb.ExecuteSQL("insert into 操作信息表 (操作时间,操作内容,操作人员) values (" & v & ",'10009')"))
            Next
            ' As frmCX_JHXX builds it in the Access mode, from short-date text.
            Dim strWhere As String = " and (a.操作时间 between #" & New Date(2026, 12, 1).ToShortDateString() & "# and #" &
                New Date(2026, 12, 31).ToShortDateString() & " 23:59#)"
            Dim t As DataTable = mdb.GetDataSet("select a.操作时间,a.操作内容 from 操作信息表 a where 1=1 " & strWhere & " order by a.操作时间", "操作信息表").Tables(0)
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal("inside", t.Rows(0)("操作内容"))
            Assert.Equal(GetType(DateTime), t.Columns("操作时间").DataType)
            Assert.Equal(New DateTime(2026, 12, 31, 23, 59, 0), t.Rows(1)("操作时间"))
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteSQLGivesTheRowCount()
        Using f As New MdbFolder()
            Dim mdb As clsTMdb = f.Mdb()
            Assert.Equal(4, mdb.ExecuteSQL("update 商品信息 set 预设售价=2 where 所属类别='食品饮料'"))
            Assert.Equal(0, mdb.ExecuteSQL("delete from 商品信息 where 操作ID='none'"))
            ' clsTSpxx.UpdateTableSchema: Jet changes a column's type; here it is accepted and nothing changes.
            Assert.Equal(0, mdb.ExecuteSQL("alter table 商品信息 alter column 是否特价 bit null"))
            Assert.Equal(-1, mdb.ExecuteSQL("update 没有的表 set x=1"))
        End Using
    End Sub

    <Fact>
    Public Sub InsertDataOfATypedRowReadsBackTyped()
        Using f As New MdbFolder()
            Dim mdb As clsTMdb = f.Mdb()
            Dim sp As New libSpxx.clsTSpxx
            sp.init(EnumDbType.Access, mdb, Nothing)
            ' InsertLocalSpxx fills a dsSpxx row (操作时间 from Now.ToString) and hands it to InsertData.
            Assert.Equal(1, sp.InsertLocalSpxx("10009", "12345", "测试商品", "3.5"))
            Dim row As libSpxx.dsSpxx.商品信息Row = sp.GetLocalSpxxFindByBarCode(New libSpxx.dsSpxx, "12345").商品信息(0)
            Assert.Equal("测试商品", row.商品名称)
            Assert.Equal(3.5D, row.预设售价)
            Assert.InRange(row.操作时间, Now.AddMinutes(-1), Now.AddMinutes(1))

            Dim log As New libLog.clsTLog
            log.init(EnumDbType.Access, mdb)
            Assert.Equal(1, log.AddLog("登录", "10009", ""))
            Dim dsLog As New libLog.dsLog
            dsLog.Merge(log.GetLog(dsLog, " 1=1 and 操作人员='10009'"))
            Assert.Equal("登录", dsLog.操作信息表(0).操作内容)
            Assert.InRange(dsLog.操作信息表(0).操作时间, Now.AddMinutes(-1), Now.AddMinutes(1))
        End Using
    End Sub

    <Fact>
    Public Sub TopAndCountComeBackAsFromJet()
        Using f As New MdbFolder()
            Dim sp As New libSpxx.clsTSpxx
            sp.init(EnumDbType.Access, f.Mdb(), Nothing)
            ' select top 1000 …
            Assert.Equal(4, sp.GetQrySpxxLocal(New DataSet, "所属类别='食品饮料'").Tables("商品信息").Rows.Count)
            ' select 所属类别,count(1) as 商品数 … group by 所属类别
            Dim t As DataTable = sp.GetLocalSpxxSplbCount(New DataSet, "").Tables("商品信息")
            Assert.Equal(GetType(Integer), t.Columns("商品数").DataType)
            Assert.Equal(3, t.Rows.Find("日用百货")("商品数"))
        End Using
    End Sub

    <Fact>
    Public Sub MissingMdbIsFetchedOverFtpAndUnpacked()
        Dim strRoot As String = Path.Combine(Path.GetTempPath(), "ftp" & Guid.NewGuid().ToString("N"))
        MdbFolder.MakeYdsale(strRoot)
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim p As Process = Process.Start("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & iPort & " -d " & strRoot & " -u ftpuser -P secret")
        Try
            Threading.Thread.Sleep(1500)
            Using f As New MdbFolder(False)
                Assert.False(File.Exists("ydsale.mdb"))
                ' As POS's InitSrv and InitDb do it, with the server on this machine.
                Dim ftp As New clsTFtp
                ftp.Init("127.0.0.1", "/shop/web/down/", "ftpuser", "secret", iPort)
                Dim sp As New libSpxx.clsTSpxx
                sp.GetSpxxDbToLocal(ftp, f.Folder)
                Assert.True(File.Exists("ydsale.mdb"))
                Assert.False(File.Exists("ydsale.rar"))
                Dim t As DataTable = f.Mdb().GetDataSet("select 商品名称,预设售价 from 商品信息 where 商品条码='99001'", "商品信息").Tables(0)
                Assert.Equal("矿泉水", t.Rows(0)("商品名称"))
                Assert.Equal(1.5D, t.Rows(0)("预设售价"))
            End Using
        Finally
            p.Kill()
            Directory.Delete(strRoot, True)
        End Try
    End Sub

    <Fact>
    Public Sub SqlOleDbGoesToSqlClient()
        Dim data As New clsTOleDbData
        ' Nothing listens on port 1: SqlClient's error, inside the OleDbException the caller catches.
        data.ConnToSQLServer("127.0.0.1,1", "ydsale", "ydsale", "secret")
        Assert.Null(data.GetDataSet("select 1", "t"))
        Dim ex As Exception = Record.Exception(Sub() data.cnnData.Open())
        Assert.IsType(Of SqlException)(ex.InnerException)
        Assert.Equal(ConnectionState.Closed, data.cnnData.State)
    End Sub

    ''' <summary>A temporary folder made the current directory, with a fresh ydsale.mdb unless told otherwise.</summary>
    Private NotInheritable Class MdbFolder
        Implements IDisposable

        Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "mdb" & Guid.NewGuid().ToString("N"))
        Private ReadOnly _oldDirectory As String = Environment.CurrentDirectory

        Public Sub New(Optional ByVal withMdb As Boolean = True)
            Directory.CreateDirectory(Folder)
            If withMdb Then MakeYdsale("--mdb " & Path.Combine(Folder, "ydsale.mdb"))
            Environment.CurrentDirectory = Folder
        End Sub

        ''' <summary>clsTMdb connected as the programs' InitDb does it.</summary>
        Public Function Mdb() As clsTMdb
            Dim m As New clsTMdb
            m.ConnToAccess("ydsale.mdb", "admin", "secret")
            Return m
        End Function

        ''' <summary>Runs stubs/ydsale/make_ydsale.py (the repository's, beside tests/bin) with these arguments.</summary>
        Public Shared Sub MakeYdsale(ByVal strArgs As String)
            Dim strScript As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "ydsale", "make_ydsale.py"))
            Dim psi As New ProcessStartInfo("/usr/bin/python3", strScript & " " & strArgs)
            psi.UseShellExecute = False
            psi.RedirectStandardError = True
            Using p As Process = Process.Start(psi)
                Dim strErr As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Assert.True(p.ExitCode = 0, strErr)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.CurrentDirectory = _oldDirectory
            Directory.Delete(Folder, True)
        End Sub
    End Class
End Class
