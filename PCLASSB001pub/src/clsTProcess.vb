''' <summary>
''' Ends running processes through System.Diagnostics.Process. The parameterless KillExcel and
''' KillAllExcel both kill every process named EXCEL. The Date overload kills only those started
''' within about a second of the given time and returns how many it killed, or -1 if reading a start
''' time or killing throws partway. KillProcess kills only the first match by name, or the one
''' process with the given id.
''' </summary>
Public Class clsTProcess
    Dim proc As Process()
    Public Sub KillExcel()
        '杀死最新的Excel进程
        proc = Process.GetProcessesByName("EXCEL")
        If proc.Length < 1 Then
            '没有Excel进程
            Exit Sub
        End If

        For Each procItem As Process In proc
            procItem.Kill()
        Next
    End Sub

    Public Sub KillAllExcel()
        proc = Process.GetProcessesByName("EXCEL")
        If proc.Length < 1 Then
            '没有Excel进程
            Exit Sub
        End If
        For Each procItem As Process In proc
            procItem.Kill()
        Next
    End Sub

    Public Function KillExcel(ByVal dStartTime As Date) As Integer
        Dim proc As Process()
        Dim iDeltTime As Integer
        Dim tsDeltTime As TimeSpan
        Dim iKilled As Integer
        proc = Process.GetProcessesByName("EXCEL")
        If proc.Length < 1 Then
            '没有Excel进程
            KillExcel = 0
            Exit Function
        End If
        iKilled = 0
        Try
            For Each procItem As Process In proc
                iDeltTime = DateDiff(DateInterval.Second, procItem.StartTime, dStartTime)
                tsDeltTime = procItem.StartTime.Subtract(dStartTime)
                '只能关闭指定开始时间的进程
                If iDeltTime < 1 And tsDeltTime.TotalMilliseconds < 1000 Then
                    procItem.Kill()
                    Console.WriteLine("EXCEL进程已关闭:" & procItem.Handle.ToString())
                    iKilled += 1
                End If
            Next
            KillExcel = iKilled
        Catch ex As Exception
            KillExcel = -1
        End Try
    End Function

    Public Sub KillProcess(ByVal strProcessName As String)
        proc = Process.GetProcessesByName(strProcessName)
        If proc.Length < 1 Then
            '没有Excel进程
            Exit Sub
        End If

        Dim procItem As Process = proc(0)
        procItem.Kill()

    End Sub

    Public Sub KillProcess(ByVal iPid As Integer)
        Dim proc As Process
        proc = Process.GetProcessById(iPid)
        ' GetProcessById throws when no process has that id, and nothing here catches it.
        proc.Kill()

    End Sub

End Class
