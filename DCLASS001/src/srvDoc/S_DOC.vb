Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srvDoc
    
    ''' <summary>
    ''' Sends each call as a SOAP document-literal request over HTTP through the inherited
    ''' SoapHttpClientProtocol. Every operation packs its arguments into an object array in the
    ''' order the service declares them, and casts element 0 of the reply array to the declared
    ''' return type. Each operation has a blocking form and a Begin/End pair, and an End method must
    ''' receive the IAsyncResult returned by its matching Begin on the same instance. All calls on
    ''' one instance share the endpoint held in the inherited Url property, which the constructor
    ''' sets.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="S_DOCSoap", [Namespace]:="http://tempuri.org/SrvDATA/S_DOC")>  _
    Public Class S_DOC
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Every new instance starts with this endpoint, or with the one the setting
        ''' DCLASS_001.srvDoc.S_DOC names, and each Invoke and BeginInvoke reads Url
        ''' when it is called, so callers can point an instance at another server by assigning Url
        ''' before calling.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://docs.example/service/s_doc.asmx"
            Dim urlSetting As String = System.Configuration.ConfigurationSettings.AppSettings("DCLASS_001.srvDoc.S_DOC")
            If (Not (urlSetting) Is Nothing) Then
                Me.Url = String.Concat(urlSetting, "")
            End If
        End Sub
        
        ''' <summary>
        ''' The action string and namespaces tie the request to the service binding. Wrapped style
        ''' sends strWhere inside an element named after the operation, and the single result comes
        ''' back as element 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvDATA/S_DOC/GetWdxx", RequestNamespace:="http://tempuri.org/SrvDATA/S_DOC", ResponseNamespace:="http://tempuri.org/SrvDATA/S_DOC", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdxx(ByVal strWhere As String) As dsWdxx
            ' Blocks until the reply arrives. A SOAP fault from the service is raised as a
            ' SoapException, and an empty result element yields Nothing.
            Dim results() As Object = Me.Invoke("GetWdxx", New Object() {strWhere})
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Returns at once. The callback runs when the reply is ready, and asyncState is handed
        ''' back through the IAsyncResult's AsyncState so the callback can tell calls apart.
        ''' </summary>
        Public Function BeginGetWdxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWdxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks if the reply has not arrived yet, and raises any fault or transport error from
        ''' the request here rather than in BeginGetWdxx.
        ''' </summary>
        Public Function EndGetWdxx(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Same wrapped literal pattern as GetWdxx, but the reply is read as a dsWdlb.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvDATA/S_DOC/GetWdlb", RequestNamespace:="http://tempuri.org/SrvDATA/S_DOC", ResponseNamespace:="http://tempuri.org/SrvDATA/S_DOC", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdlb(ByVal strWhere As String) As dsWdlb
            Dim results() As Object = Me.Invoke("GetWdlb", New Object() {strWhere})
            Return CType(results(0),dsWdlb)
        End Function
        
        Public Function BeginGetWdlb(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWdlb", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetWdlb(ByVal asyncResult As System.IAsyncResult) As dsWdlb
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdlb)
        End Function
        
        ''' <summary>
        ''' The base64Binary data type means the bytes travel as base64 text in the XML and are
        ''' decoded back into a raw array before CType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvDATA/S_DOC/GetWdxx1", RequestNamespace:="http://tempuri.org/SrvDATA/S_DOC", ResponseNamespace:="http://tempuri.org/SrvDATA/S_DOC", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdxx1(ByVal strWhere As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetWdxx1", New Object() {strWhere})
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetWdxx1(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWdxx1", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the decoded byte array from a BeginGetWdxx1 call, and rethrows any error from
        ''' that request.
        ''' </summary>
        Public Function EndGetWdxx1(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' sContLen travels as a string, and the proxy does not check or convert it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvDATA/S_DOC/GetWdxxAnyLen", RequestNamespace:="http://tempuri.org/SrvDATA/S_DOC", ResponseNamespace:="http://tempuri.org/SrvDATA/S_DOC", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdxxAnyLen(ByVal strWhere As String, ByVal sContLen As String) As dsWdxx
            ' The two arguments are matched to the service parameters by position in this array,
            ' so swapping them would swap the server-side values.
            Dim results() As Object = Me.Invoke("GetWdxxAnyLen", New Object() {strWhere, sContLen})
            Return CType(results(0),dsWdxx)
        End Function
        
        Public Function BeginGetWdxxAnyLen(ByVal strWhere As String, ByVal sContLen As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWdxxAnyLen", New Object() {strWhere, sContLen}, callback, asyncState)
        End Function
        
        Public Function EndGetWdxxAnyLen(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Same single-argument pattern, with the reply read as a dsCsb.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvDATA/S_DOC/GetCsb", RequestNamespace:="http://tempuri.org/SrvDATA/S_DOC", ResponseNamespace:="http://tempuri.org/SrvDATA/S_DOC", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCsb(ByVal strWhere As String) As dsCsb
            Dim results() As Object = Me.Invoke("GetCsb", New Object() {strWhere})
            Return CType(results(0),dsCsb)
        End Function
        
        Public Function BeginGetCsb(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCsb", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetCsb(ByVal asyncResult As System.IAsyncResult) As dsCsb
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCsb)
        End Function
        
        ''' <summary>
        ''' The whole dataset is serialized into the request body. The reply is a separately
        ''' deserialized dsWdxx, so callers must use the returned object, because NewsChanges itself
        ''' is not updated by this call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvDATA/S_DOC/UpdateWdxx", RequestNamespace:="http://tempuri.org/SrvDATA/S_DOC", ResponseNamespace:="http://tempuri.org/SrvDATA/S_DOC", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateWdxx(ByVal NewsChanges As dsWdxx) As dsWdxx
            Dim results() As Object = Me.Invoke("UpdateWdxx", New Object() {NewsChanges})
            Return CType(results(0),dsWdxx)
        End Function
        
        Public Function BeginUpdateWdxx(ByVal NewsChanges As dsWdxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' NewsChanges is serialized when the request is written, so later changes to it may or
            ' may not be sent. Leave it unchanged until EndUpdateWdxx returns.
            Return Me.BeginInvoke("UpdateWdxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        Public Function EndUpdateWdxx(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            ' The returned dataset is a new object and not the one passed to BeginUpdateWdxx.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
    End Class
    
End Namespace
