Imports System.IO
Imports System.Text
Imports PCLASS_B001.pub

' The native stand-ins of stubs/native (DES64.dll, libadvapi32.so, libkernel32.so), built into
' this folder by `make -C stubs/native OUT=tests/bin`, reached through PCLASSB001pub's own Declare statements.
' Tests of other classes that print through LPT1 belong in the "LPT1" collection, since
' LPT1_FILE is one setting for the whole process.
<Collection("LPT1")>
Public Class NativeTests
    <Fact>
    Public Sub EnCryptIsDesEcbOfThePasswordInBase64()
        Dim safe As New clsTSafe()
        ' DES-ECB with the key's first 8 bytes "DES_KEY_", PKCS padding, in Base64, as computed by
        ' openssl enc -des-ecb -K 4445535f4b45595f -nosalt | base64
        Assert.Equal("wJQcsU3gIM4=", safe.EnCrypt("abc"))
        Assert.Equal("M/faYzzof/+QTiNVKu8vQA==", safe.EnCrypt("12345678"))
        Assert.NotEqual(safe.EnCrypt("abc"), safe.EnCrypt("abd"))
    End Sub

    <Fact>
    Public Sub GetUserIsTheUserRunningTheProgram()
        Assert.Equal(Environment.UserName, New clsTSafe().GetUser())
    End Sub

    <Fact>
    Public Sub PrintStringAndOpenMoneyBoxAppendToTheLpt1File()
        ' as on the host (code page 936): the text in GBK, the drawer's pulse ESC p 0 60 255 byte for byte
        Dim gbk As Encoding = Encoding.GetEncoding(936)
        Dim drawer As Byte() = {27, 112, 0, 60, 255}
        Dim file As String = Path.Combine(Path.GetTempPath(), "lpt1-" & Guid.NewGuid().ToString("N") & ".txt")
        Dim before As String = Environment.GetEnvironmentVariable("LPT1_FILE")
        Environment.SetEnvironmentVariable("LPT1_FILE", file)
        Try
            Dim printer As New clsTPosPrint()
            Dim nl As String = Environment.NewLine
            printer.PrintString("小票 合计 12.50")
            Assert.Equal(gbk.GetBytes("小票 合计 12.50" & nl & nl).Concat(drawer), IO.File.ReadAllBytes(file))
            printer.OpenMoneyBox()
            Assert.Equal(gbk.GetBytes("小票 合计 12.50" & nl & nl).Concat(drawer).Concat(drawer), IO.File.ReadAllBytes(file))
        Finally
            Environment.SetEnvironmentVariable("LPT1_FILE", before)
            IO.File.Delete(file)
        End Try
    End Sub
End Class
