Imports System.Text
Imports System.Security.Cryptography


Public Class clsTSafe
    Declare Function b64_size Lib "DES64.dll" _
    (ByVal size As Integer, ByVal flag As Integer) As Integer

    Declare Function b64_des Lib "DES64.dll" _
    (ByVal sIn As String, ByVal sOut As String, _
    ByVal sKey As String, ByVal iSize As Integer, ByVal iFlag As Integer) As Integer

    ''' <summary>
    ''' Returns the Windows logon name from GetUserName, using a 25-character buffer and cutting the
    ''' result at the null character written after the name.
    ''' </summary>
    Public Function GetUser() As String
        ' gets the windows login user name for automatical login
        ' using advanced api
        Dim s As String = New String(" "c, 25)
        Dim siz As Integer = 25
        Dim rt As Integer
        rt = GetUserName(s, siz)
        GetUser = Left(s, InStr(s, vbNullChar) - 1)
    End Function

    Declare Function GetUserName Lib "advapi32.dll" Alias _
"GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    Public Function EnCrypt(ByVal sIn As String) As String
        Dim strSource As String
        Dim sKey As String
        Dim sOut As String
        Dim iLenIOut As Int64 '密码加密后的长度
        sIn = Trim(sIn)
        ' Input is trimmed first, so an empty or all-space string returns an empty string without
        ' calling the library.
        If sIn = "" Then
            EnCrypt = ""
            Exit Function
        End If
        sOut = New String(" "c, 255)
        Try
            ' The result keeps one character fewer than b64_size reports. A size of 13 keeps the
            ' first 12 characters of the 255-character buffer, and a size over 256 makes Substring
            ' throw, which returns "-1".
            iLenIOut = b64_size(Len(sIn), 1)
            sKey = "DES_KEY_PLACEHOLDER" '加密的密钥，要记住，
            b64_des(sIn, sOut, sKey, Len(sIn), 1)
            EnCrypt = sOut.Substring(0, CType(iLenIOut - 1, Integer))
        Catch ex As Exception
            EnCrypt = "-1"
        End Try

    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of Value with MD5 and returns the 16-byte digest as Base64, always 24
    ''' characters ending in ==.
    ''' </summary>
    Public Function MD5String(ByVal Value As String) As String
        Dim MD5 As HashAlgorithm
        Dim Bytes, Hash As Byte()
        MD5 = New MD5CryptoServiceProvider()
        Bytes = Encoding.UTF8.GetBytes(Value)
        Hash = MD5.ComputeHash(Bytes)
        MD5.Clear()
        Return Convert.ToBase64String(Hash)
    End Function

End Class
