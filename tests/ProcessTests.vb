Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' clsTProcess on processes the test starts: copies of /bin/sleep named EXCEL (Linux has no Excel, so no other
''' process of that name exists) or named uniquely.
''' </summary>
Public Class ProcessTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own temp folder named with a fresh GUID, so executables copied by
    ''' parallel test instances never collide.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "proc" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds every process Start launches, so Dispose can end any that a test left running.
    ''' </summary>
    Private ReadOnly _started As New List(Of Process)

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills only the processes still running, then waits on each one before the folder holding
        ' their executables is deleted recursively.
        For Each p As Process In _started
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>A process named strName that sleeps for a minute.</summary>
    Private Function Start(ByVal strName As String) As Process
        Dim strExe As String = Path.Combine(_folder, strName)
        ' The copy is made once per name, so a second Start with the same name reuses it; waiting
        ' on chmod makes sure the copy is executable before it is launched.
        If Not File.Exists(strExe) Then
            File.Copy("/bin/sleep", strExe)
            Process.Start("chmod", "+x " & strExe).WaitForExit()
        End If
        ' "60" is the argument to sleep, so each process lives a minute unless something kills it.
        Dim p As Process = Process.Start(strExe, "60")
        _started.Add(p)
        Return p
    End Function

    <Fact>
    Public Sub KillProcessEndsAProcessByNameAndById()
        ' An 8-character GUID suffix keeps this name unique; b's name is the same name with an "x"
        ' in front, and b is ended by its Id.
        Dim strName As String = "pos" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim a As Process = Start(strName)
        Dim b As Process = Start("x" & strName)
        ' Lets both processes get running before clsTProcess looks them up.
        Threading.Thread.Sleep(300)
        Dim c As New clsTProcess
        c.KillProcess(strName)
        c.KillProcess(b.Id)
        Assert.True(a.WaitForExit(5000))
        Assert.True(b.WaitForExit(5000))
    End Sub

    <Fact>
    Public Sub KillAllExcelEndsEveryExcel()
        Dim a As Process = Start("EXCEL"), b As Process = Start("EXCEL")
        Threading.Thread.Sleep(300)
        Call New clsTProcess().KillAllExcel()
        Assert.True(a.WaitForExit(5000))
        Assert.True(b.WaitForExit(5000))
    End Sub

    <Fact>
    Public Sub KillExcelSinceATimeSparesOlderExcels()
        ' The test "started less than a second before" was Or'ed with TimeSpan.Milliseconds < 1000, always true, so
        ' every Excel was killed; mended to And, and to TotalMilliseconds (KillExcelSinceATimeSparesExcelsStartedLater).
        Dim older As Process = Start("EXCEL")
        ' The 2500 ms gap puts older more than a second before dStart, so KillExcel(dStart) must
        ' count only newer and return 1.
        Threading.Thread.Sleep(2500)
        Dim dStart As Date = Date.Now
        Dim newer As Process = Start("EXCEL")
        Threading.Thread.Sleep(300)
        Assert.Equal(1, New clsTProcess().KillExcel(dStart))
        Assert.True(newer.WaitForExit(5000))
        Assert.False(older.HasExited)
    End Sub

    <Fact>
    Public Sub KillExcelSinceATimeSparesExcelsStartedLater()
        Dim dStart As Date = Date.Now
        Dim ours As Process = Start("EXCEL")
        ' ours starts just after dStart and later starts 1.5 s after it, so only ours is ended and
        ' the count is 1.
        Threading.Thread.Sleep(1500)
        Dim later As Process = Start("EXCEL")
        Threading.Thread.Sleep(300)
        Assert.Equal(1, New clsTProcess().KillExcel(dStart))
        Assert.True(ours.WaitForExit(5000))
        Assert.False(later.HasExited)
    End Sub

    <Fact>
    Public Sub DisposeExcelEndsOnlyTheExcelStartedWithTheSheet()
        Dim older As Process = Start("EXCEL")
        Threading.Thread.Sleep(1500)
        ' dStartTime falls between the starts: older is 1.5 s before it and later is 1.5 s after
        ' it, so DisposeExcel must end ours alone.
        Dim excel As New clsTExcel With {.dStartTime = Date.Now}
        Dim ours As Process = Start("EXCEL")
        Threading.Thread.Sleep(1500)
        Dim later As Process = Start("EXCEL")
        Threading.Thread.Sleep(300)
        Assert.Equal(1, excel.DisposeExcel())
        Assert.True(ours.WaitForExit(5000))
        Assert.False(older.HasExited)
        Assert.False(later.HasExited)
    End Sub
End Class
