Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srvLog

    '''<summary>
    ''' S_LOG 日志服务的代理:操作、错误、数据修改各记一行。地址取配置项 DCLASS_001.srvLog.S_LOG。
    '''</summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="S_LOGSoap", [Namespace]:="http://tempuri.org/SrvLog/S_LOG")>  _
    Public Class S_LOG
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            ' No default address is assigned before the setting is read, so when
            ' DCLASS_001.srvLog.S_LOG is absent, Url keeps whatever value the base constructor
            ' gave it.
            MyBase.New
            Dim urlSetting As String = System.Configuration.ConfigurationSettings.AppSettings("DCLASS_001.srvLog.S_LOG")
            ' AppSettings returns Nothing for a missing key, and that is the only case that leaves
            ' Url as the base class set it.
            If (Not (urlSetting) Is Nothing) Then
                Me.Url = String.Concat(urlSetting, "")
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvLog/S_LOG/LogOper", RequestNamespace:="http://tempuri.org/SrvLog/S_LOG", ResponseNamespace:="http://tempuri.org/SrvLog/S_LOG", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub LogOper(ByVal strModule As String, ByVal strUser As String, ByVal strMsg As String)
            ' Blocks until the service replies, and the three strings are matched to the service
            ' parameters by their position in this array. The operation returns nothing, so the
            ' reply array is discarded, but a fault or transport failure still surfaces here as an
            ' exception, including when a caller logs from inside its own error handler.
            Me.Invoke("LogOper", New Object() {strModule, strUser, strMsg})
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvLog/S_LOG/LogErr", RequestNamespace:="http://tempuri.org/SrvLog/S_LOG", ResponseNamespace:="http://tempuri.org/SrvLog/S_LOG", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub LogErr(ByVal strModule As String, ByVal strUser As String, ByVal strMsg As String)
            ' Only the operation name separates this from LogOper and LogData, so the proxy cannot
            ' tell when a message goes through the wrong one.
            Me.Invoke("LogErr", New Object() {strModule, strUser, strMsg})
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvLog/S_LOG/LogData", RequestNamespace:="http://tempuri.org/SrvLog/S_LOG", ResponseNamespace:="http://tempuri.org/SrvLog/S_LOG", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub LogData(ByVal strModule As String, ByVal strUser As String, ByVal strMsg As String)
            ' None of the three log operations has a Begin/End pair, so each call holds the
            ' calling thread for a full round trip.
            Me.Invoke("LogData", New Object() {strModule, strUser, strMsg})
        End Sub
    End Class
End Namespace
