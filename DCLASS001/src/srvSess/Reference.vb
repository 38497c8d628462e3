Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srvSess

'''<remarks/>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="S_SESSSoap", [Namespace]:="http://tempuri.org/SrvUser/S_SESS")>  _
Public Class S_SESS
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    '''<remarks/>
    Public Sub New()
        ' The base constructor sets up the SOAP-over-HTTP client, and the endpoint is assigned
        ' after it, so every new instance starts at the same address: this one, or the one the
        ' setting DCLASS_001.srvSess.S_SESS names.
        MyBase.New
        ' Url is a plain settable property, so a caller can point an instance at another session
        ' server before its first call; the blocking and Begin methods all read it when they send.
        Me.Url = "http://sessions.example/service/s_sess.asmx"
        Dim urlSetting As String = System.Configuration.ConfigurationSettings.AppSettings("DCLASS_001.srvSess.S_SESS")
        If (Not (urlSetting) Is Nothing) Then
            Me.Url = String.Concat(urlSetting, "")
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvUser/S_SESS/SetUserState", RequestNamespace:="http://tempuri.org/SrvUser/S_SESS", ResponseNamespace:="http://tempuri.org/SrvUser/S_SESS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function SetUserState(ByVal strCacheId As String, ByVal SessInfo As UserInfo) As String
        ' Invoke wraps the cache id and the UserInfo fields in a SetUserState request element, as
        ' set by the method's attribute. It blocks until the reply arrives and raises a
        ' SoapException on a server fault, so no string is returned on failure.
        Dim results() As Object = Me.Invoke("SetUserState", New Object() {strCacheId, SessInfo})
        ' The wrapped reply carries a single return element, and its string is the whole result.
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Function BeginSetUserState(ByVal strCacheId As String, ByVal SessInfo As UserInfo, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' This sends the same request without blocking. The returned IAsyncResult must later go to
        ' EndSetUserState to get the string or the fault, and asyncState travels with it to the
        ' callback.
        Return Me.BeginInvoke("SetUserState", New Object() {strCacheId, SessInfo}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndSetUserState(ByVal asyncResult As System.IAsyncResult) As String
        ' EndInvoke waits if the reply has not come yet, and a server fault surfaces here rather
        ' than in BeginSetUserState.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvUser/S_SESS/GetUserState", RequestNamespace:="http://tempuri.org/SrvUser/S_SESS", ResponseNamespace:="http://tempuri.org/SrvUser/S_SESS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetUserState(ByVal strCacheId As String) As UserInfo
        ' Only the cache id is sent, and the stored UserInfo comes back deserialized into a new
        ' object. Changing that object locally therefore has no effect on the server until it is
        ' passed back through SetUserState.
        Dim results() As Object = Me.Invoke("GetUserState", New Object() {strCacheId})
        ' Callers should check the result for Nothing before reading its fields.
        Return CType(results(0),UserInfo)
    End Function
    
    '''<remarks/>
    Public Function BeginGetUserState(ByVal strCacheId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' This is the non-blocking form of GetUserState; pair each call with exactly one
        ' EndGetUserState.
        Return Me.BeginInvoke("GetUserState", New Object() {strCacheId}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndGetUserState(ByVal asyncResult As System.IAsyncResult) As UserInfo
        ' The call blocks here if the reply is still pending.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),UserInfo)
    End Function
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvUser/S_SESS/GetPubState", RequestNamespace:="http://tempuri.org/SrvUser/S_SESS", ResponseNamespace:="http://tempuri.org/SrvUser/S_SESS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetPubState() As PubSessionInfo
        ' New Object(-1) {} is an empty array because GetPubState takes no arguments. The request
        ' element is empty, and the reply is the server's shared session data, not one user's.
        Dim results() As Object = Me.Invoke("GetPubState", New Object(-1) {})
        ' The date and start-time fields of PubSessionInfo arrive as strings, so callers parse
        ' them themselves.
        Return CType(results(0),PubSessionInfo)
    End Function
    
    '''<remarks/>
    Public Function BeginGetPubState(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' This uses the same empty argument array as the blocking call; finish it with
        ' EndGetPubState.
        Return Me.BeginInvoke("GetPubState", New Object(-1) {}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndGetPubState(ByVal asyncResult As System.IAsyncResult) As PubSessionInfo
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The result is cast the same way as in GetPubState, so both paths return an identical
        ' PubSessionInfo shape.
        Return CType(results(0),PubSessionInfo)
    End Function
End Class

'''<remarks/>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/SrvUser/S_SESS")>  _
Public Class UserInfo
    
    '''<remarks/>
    Public SessionID As String
    
    '''<remarks/>
    Public 用户ID As String
    
    '''<remarks/>
    Public 用户名 As String
    
    '''<remarks/>
    Public 权限级别 As String
    
    '''<remarks/>
    Public 项目列表 As String
    
    '''<remarks/>
    Public 电子信箱 As String
    
    '''<remarks/>
    Public 移动电话 As String
    
    '''<remarks/>
    Public 单位电话 As String
    
    '''<remarks/>
    Public 单位 As String
    
    '''<remarks/>
    Public 用户操作ID As String
    
    '''<remarks/>
    Public 性别 As String
    
    '''<remarks/>
    Public 最后访问 As String
    
    '''<remarks/>
    Public 访问次数 As Integer
End Class

'''<remarks/>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/SrvUser/S_SESS")>  _
Public Class PubSessionInfo
    
    '''<remarks/>
    Public SessionID As String
    
    '''<remarks/>
    Public mDate As String
    
    '''<remarks/>
    Public mStartTime As String
    
    '''<remarks/>
    Public mStartDate As String
End Class

End Namespace
