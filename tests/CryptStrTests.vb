Imports PCLASS_C001.pub

''' <summary>clsTCryptStr: a field encrypted and decrypted; text it did not make gives "".</summary>
Public Class CryptStrTests
    <Fact>
    Public Sub EncryptedTextDecryptsAndBadTextIsRefused()
        Dim strCipher As String = clsTCryptStr.EncryptString("会员 13800138000")
        Assert.NotEqual("会员 13800138000", strCipher)
        Assert.Equal("会员 13800138000", clsTCryptStr.DecryptString(strCipher))
        Assert.Equal("", clsTCryptStr.DecryptString("会员 13800138000"))
        Assert.Equal("", clsTCryptStr.DecryptString("AAAAAAAAAAAAAAAAAAAAAA=="))
    End Sub
End Class
