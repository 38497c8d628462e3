Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO

''' <summary>
''' Sends receipt text and a control sequence to a device on LPT1, opening the port as a file with
''' the Win32 CreateFile call and writing to it through a stream.
''' </summary>
Public Class clsTPosPrint
    Const GENERIC_READ As Int32 = &H80000000
    Const GENERIC_WRITE As Int32 = &H40000000
    Const OPEN_EXISTING As Int32 = 3
    Dim yhflag = 0

    Private Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" _
    (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, _
    ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, _
    ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As IntPtr

    ''' <summary>
    ''' There is no Try here, so a stream or write error reaches the caller.
    ''' </summary>
    Public Sub OpenMoneyBox()
        Dim Handle1 As IntPtr
        Dim strCommand1 As String()
        Dim Fs As FileStream
        Dim Sr As StreamReader
        Dim Sw As StreamWriter
        ' Opened with share mode 0, so the call fails while another handle holds LPT1. -1 is the
        ' invalid-handle value that CreateFile returns on failure.
        Handle1 = CreateFile("LPT1", GENERIC_READ Or GENERIC_WRITE, 0, 0, OPEN_EXISTING, 0, 0)
        If Handle1.ToInt32 = -1 Then
            MsgBox("没有连接钱箱或钱箱端口不是LPT1")
        Else
            Fs = New FileStream(Handle1, FileAccess.ReadWrite)
            Sr = New StreamReader(Fs)
            ' Encoding.Default is the system ANSI code page, so text is sent as that code page's
            ' bytes.
            Sw = New StreamWriter(Fs, System.Text.Encoding.Default)
            With Sw
                ' Writes a fixed five-character control sequence; PrintString appends the same
                ' sequence after each receipt.
                Sw.Write(Chr(27).ToString + "p".ToString + Chr(0).ToString + Chr(60).ToString + Chr(255).ToString)
            End With
            ' Closing the writer flushes the buffered text to the port and closes the underlying
            ' stream and its handle.
            Sw.Close()
            Fs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Every exception, including a failed write, is caught and shown as a message box; nothing is
    ''' returned or rethrown.
    ''' </summary>
    Public Sub PrintString(ByVal strContent As String)
        Dim Handle1 As IntPtr
        Dim strCommand1 As String()
        Dim Fs As FileStream
        Dim Sr As StreamReader
        Dim Sw As StreamWriter
        '在try里打印小票
        Try
            Handle1 = CreateFile("LPT1", GENERIC_READ Or GENERIC_WRITE, 0, 0, OPEN_EXISTING, 0, 0)
            If Handle1.ToInt32 = -1 Then
                MsgBox("没有连接打印机或者打印机端口不是LPT1")
                Exit Sub
            Else
                Fs = New FileStream(Handle1, FileAccess.ReadWrite)
                Sr = New StreamReader(Fs)
                Sw = New StreamWriter(Fs, System.Text.Encoding.Default)
                Sw.Write(strContent)
                ' Two line breaks follow the content, then the control sequence.
                Sw.WriteLine()
                Sw.WriteLine()
                With Sw
                    Sw.Write(Chr(27).ToString + "p".ToString + Chr(0).ToString + Chr(60).ToString + Chr(255).ToString)
                End With
                Sw.Close()
                Fs.Close()
            End If
        Catch ex As Exception
            MsgBox("没有连接打印机！")
        End Try

    End Sub
End Class
