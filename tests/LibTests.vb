Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' What the library tests (SpxxTests, SpxxStockTests, CsbTests, CityTests, VVRegTests, LogTests, TmxxTests)
''' share: the remote server stand-in the run starts on 127.0.0.1:14330, names and keys unique to each
''' call (tests may run again on the same server), and a fresh ydsale.mdb for the Access branches.
''' </summary>
Friend Module LibDb
    ''' <summary>One clsTComm for the run, as the programs' modPub.sComm: GetCZID's counter goes on from call to call.</summary>
    Friend ReadOnly Comm As New clsTComm
    Private ReadOnly _random As New Random(Guid.NewGuid().GetHashCode())
    Private _count As Integer

    ''' <summary>clsTSql on the remote server, connected as POS's InitDb does it (sq_shop).</summary>
    Function Remote() As clsTSql
        Dim sql As New clsTSql
        sql.ConnToSQLServer("127.0.0.1,14330", "sq_shop", "u", "p")
        Return sql
    End Function

    ''' <summary>A string of n random digits, for barcodes and phone numbers.</summary>
    Function Digits(ByVal n As Integer) As String
        Dim s As String = ""
        SyncLock _random
            For i As Integer = 1 To n
                s &= _random.Next(10).ToString()
            Next
        End SyncLock
        Return s
    End Function

    ''' <summary>prefix and 8 hex digits: a name or code no earlier run has used.</summary>
    Function Unique(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>A goods 操作ID as frmSP_SPXX makes it, GetCZID("311", n); n counts so that two made in the same hundredth of a second differ.</summary>
    Function NewCzid() As String
        Return Comm.GetCZID("311", Threading.Interlocked.Increment(_count) Mod 10)
    End Function
End Module

''' <summary>A fresh ydsale.mdb (stubs/ydsale/make_ydsale.py) in a temporary folder, deleted on Dispose.</summary>
Friend NotInheritable Class TempMdb
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "libmdb" & Guid.NewGuid().ToString("N"))
    Public ReadOnly MdbPath As String = Path.Combine(Folder, "ydsale.mdb")

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim strScript As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "ydsale", "make_ydsale.py"))
        Dim psi As New ProcessStartInfo("/usr/bin/python3", strScript & " --mdb " & MdbPath)
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim strErr As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, strErr)
        End Using
    End Sub

    ''' <summary>clsTMdb connected as the programs' InitDb does it, to this file by its full path.</summary>
    Public Function Mdb() As clsTMdb
        Dim m As New clsTMdb
        m.ConnToAccess(MdbPath, "admin", "secret")
        Return m
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
