' Stands in for the TLS classes of Mono.Security (Mono.Security.Protocol.Tls) that Debian's xsp4.exe (package
' mono-xsp4, 4.2) names and Mono 6.8 no longer has, so that xsp4 cannot start there (mono/mono#18500).
' Run as a program, it writes a copy of xsp4.exe whose references to those classes point at this assembly:
'   mono Xsp4Tls.exe /usr/lib/mono/4.5/xsp4.exe bin/xsp4.exe
' The copy then runs as xsp4 does, over plain HTTP; asked for HTTPS, these classes refuse.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Mono.Cecil

Namespace Mono.Security.Protocol.Tls
    <Flags>
    Public Enum SecurityProtocolType
        [Default] = -1073741824
        Ssl2 = 12
        Ssl3 = 48
        Tls = 192
    End Enum

    Public Delegate Function PrivateKeySelectionCallback(ByVal certificate As X509Certificate, ByVal targetHost As String) As AsymmetricAlgorithm

    Public Delegate Function CertificateValidationCallback(ByVal certificate As X509Certificate, ByVal certificateErrors As Integer()) As Boolean

    Public MustInherit Class SslStreamBase
        Inherits Stream

        ''' <summary>
        ''' Both strengths are fixed at 0 here, whereas Mono.Security's SslStreamBase reports those
        ''' of the negotiated session.
        ''' </summary>
        Public ReadOnly Property CipherStrength As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property KeyExchangeStrength As Integer
            Get
                Return 0
            End Get
        End Property
    End Class

    Public Class SslServerStream
        Inherits SslStreamBase

        Public Property PrivateKeyCertSelectionDelegate As PrivateKeySelectionCallback
        Public Property ClientCertValidationDelegate As CertificateValidationCallback

        Public Sub New(ByVal stream As Stream, ByVal certificate As X509Certificate, ByVal clientCertificateRequired As Boolean, ByVal ownsStream As Boolean)
            ' This constructor always throws, whereas Mono.Security's SslServerStream wraps the
            ' stream for a TLS handshake, so no instance is ever made and the members below never
            ' run on one.
            Throw New NotSupportedException("HTTPS is not available: Mono.Security has no TLS classes on this Mono.")
        End Sub

        Public Overrides ReadOnly Property CanRead As Boolean = False
        Public Overrides ReadOnly Property CanSeek As Boolean = False
        Public Overrides ReadOnly Property CanWrite As Boolean = False
        Public Overrides ReadOnly Property Length As Long = 0
        Public Overrides Property Position As Long
        Public Overrides Sub Flush()
        End Sub
        Public Overrides Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            Throw New NotSupportedException()
        End Function
        Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
            Throw New NotSupportedException()
        End Function
        Public Overrides Sub SetLength(ByVal value As Long)
            Throw New NotSupportedException()
        End Sub
        Public Overrides Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            Throw New NotSupportedException()
        End Sub
    End Class
End Namespace

Module Xsp4Tls
    Function Main(ByVal args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: mono Xsp4Tls.exe <xsp4.exe> <patched xsp4.exe>")
            Return 2
        End If
        Dim self As AssemblyNameReference = AssemblyNameReference.Parse(GetType(Xsp4Tls).Assembly.FullName)
        Using m As ModuleDefinition = ModuleDefinition.ReadModule(args(0))
            m.AssemblyReferences.Add(self)
            For Each t As TypeReference In m.GetTypeReferences()
                If t.Scope.Name = "Mono.Security" AndAlso t.Namespace = "Mono.Security.Protocol.Tls" Then t.Scope = self
            Next
            m.Write(args(1))
        End Using
        Return 0
    End Function
End Module
