Imports System.IO
Imports System.Net.Sockets
Imports PCLASS_B001.pub

''' <summary>
''' clsTFtp against Debian's pyftpdlib on 127.0.0.1: the file's date, then the file fetched into the current folder.
''' </summary>
<Collection("CurrentDirectory")>
Public Class FtpTests
    <Fact>
    Public Sub FetchesFileAndItsDate()
        ' A unique root for each run keeps repeated or parallel runs apart. The server serves this
        ' folder as its root, so web/down here is the remote folder /web/down/ that Init names.
        Dim strRoot As String = Path.Combine(Path.GetTempPath(), "ftp" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(strRoot, "web/down"))
        Dim strFile As String = Path.Combine(strRoot, "web/down/ydsale.rar")
        File.WriteAllText(strFile, "rar data")
        File.SetLastWriteTime(strFile, New DateTime(2026, 3, 4, 5, 6, 7))
        ' Binding to port 0 lets the system choose a free port. The listener is stopped before the
        ' server starts so that the server can bind that port.
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim p As Process = Process.Start("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & iPort & " -d " & strRoot & " -u ftpuser -P secret")
        Dim strOld As String = Environment.CurrentDirectory
        Try
            Threading.Thread.Sleep(1500)
            ' DownloadFile writes into the current folder, so the temporary folder is made current
            ' and the old one is restored in Finally.
            Environment.CurrentDirectory = Path.GetTempPath()
            Dim ftp As New clsTFtp
            ftp.Init("127.0.0.1", "/web/down/", "ftpuser", "secret", iPort)
            ' The expected value is built from the write time read back from disk, so it matches
            ' whatever time the filesystem actually kept.
            Assert.Equal(File.GetLastWriteTime(strFile).ToString("yyyyMMddHHmmss"), ftp.GetFileModiDate("ydsale.rar"))
            ftp.DownloadFile("ydsale.rar")
            ftp.CloseConnection()
            Assert.Equal("rar data", File.ReadAllText("ydsale.rar"))
            File.Delete("ydsale.rar")
        Finally
            Environment.CurrentDirectory = strOld
            ' The server is stopped before the folder is deleted.
            p.Kill()
            Directory.Delete(strRoot, True)
        End Try
    End Sub
End Class
