Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srvCache
    
    ''' <summary>
    ''' Proxy for the S_DB SOAP binding, where each public method becomes one HTTP POST through the
    ''' SoapHttpClientProtocol base class. The binding namespace set here must match the Request and
    ''' Response namespaces on every operation attribute below, or the server will not recognise the
    ''' body elements. DebuggerStepThrough makes the debugger step over these members, so put
    ''' breakpoints in the calling code instead.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="S_DBSoap", [Namespace]:="http://tempuri.org/SrvCache/S_DB")>  _
    Public Class S_DB
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor must run first so that protocol defaults such as the timeout
            ' and the cookie and credential settings exist before the endpoint is assigned.
            MyBase.New
            ' Every new instance points at this endpoint, or at the one the setting
            ' DCLASS_001.srvCache.S_DB names. To use another host, set Url on the instance after
            ' construction and before the first call.
            Me.Url = "http://www.service-host.example/service/s_db.asmx"
            Dim urlSetting As String = System.Configuration.ConfigurationSettings.AppSettings("DCLASS_001.srvCache.S_DB")
            If (Not (urlSetting) Is Nothing) Then
                Me.Url = String.Concat(urlSetting, "")
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/SetDbCsbState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetDbCsbState(ByVal dsIn As dsCsb) As String
            ' Invoke uses the string to find this method's SoapDocumentMethod attribute by
            ' reflection, so it must stay equal to the method's own name. With the Wrapped style,
            ' the parameter name dsIn becomes the XML element name, so renaming the parameter
            ' changes the message sent on the wire.
            Dim results() As Object = Me.Invoke("SetDbCsbState", New Object() {dsIn})
            ' Invoke returns the response parts as an array with the return value at index 0.
            ' Under Option Strict Off, a null reply becomes Nothing rather than an error, and a
            ' reply of another type throws InvalidCastException at runtime.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginSetDbCsbState(ByVal dsIn As dsCsb, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin method has no attribute of its own and borrows the metadata of
            ' SetDbCsbState through this name. Renaming the blocking method therefore also breaks
            ' the asynchronous pair.
            Return Me.BeginInvoke("SetDbCsbState", New Object() {dsIn}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSetDbCsbState(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke blocks until the request started by the matching Begin call finishes. It
            ' rethrows any SOAP fault or transport error from that request here, not in the
            ' callback.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' This reads the same index-0 return slot as the blocking method, so both paths hand
            ' the caller the same string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/GetDbCsbState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDbCsbState(ByVal bRefresh As Boolean) As dsCsb
            ' The bRefresh flag is the only request content and is sent as an element named
            ' bRefresh. Any refresh behaviour is decided on the server.
            Dim results() As Object = Me.Invoke("GetDbCsbState", New Object() {bRefresh})
            ' The returned data set is deserialised by XmlSerializer from the literal response. If
            ' the server returns no element, the result is Nothing.
            Return CType(results(0),dsCsb)
        End Function
        
        '''<remarks/>
        Public Function BeginGetDbCsbState(ByVal bRefresh As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The asyncState value is handed back untouched through IAsyncResult.AsyncState, which
            ' lets a callback tell concurrent requests apart.
            Return Me.BeginInvoke("GetDbCsbState", New Object() {bRefresh}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetDbCsbState(ByVal asyncResult As System.IAsyncResult) As dsCsb
            ' Pass only the IAsyncResult returned by BeginGetDbCsbState. A result from another
            ' operation would be read against the wrong response layout.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCsb)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/SetDbZskState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetDbZskState(ByVal dsIn As dsWdxx) As String
            ' This operation sends a dsWdxx data set rather than dsCsb, but the protocol is the
            ' same: one wrapped element named dsIn inside a SetDbZskState body.
            Dim results() As Object = Me.Invoke("SetDbZskState", New Object() {dsIn})
            ' The string reply is passed through unchanged, and any status meaning it carries is
            ' defined by the server.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginSetDbZskState(ByVal dsIn As dsWdxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This starts the SetDbZskState request without waiting. Control returns to the caller
            ' at once, and the callback, if one is given, runs when the response arrives.
            Return Me.BeginInvoke("SetDbZskState", New Object() {dsIn}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSetDbZskState(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/GetDbZskState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDbZskState(ByVal bRefresh As Boolean) As dsWdxx
            ' This fetch uses the same dsWdxx type as the other Zsk and tree operations, so one
            ' result can be passed straight to any of their Set methods.
            Dim results() As Object = Me.Invoke("GetDbZskState", New Object() {bRefresh})
            Return CType(results(0),dsWdxx)
        End Function
        
        '''<remarks/>
        Public Function BeginGetDbZskState(ByVal bRefresh As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the refresh flag travels with the asynchronous request. Completion must be
            ' collected with EndGetDbZskState.
            Return Me.BeginInvoke("GetDbZskState", New Object() {bRefresh}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetDbZskState(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/SetDbNodeZskState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetDbNodeZskState(ByVal dsIn As dsWdxx) As String
            ' This sends the same dsWdxx type as SetDbZskState but under a different operation
            ' name and SOAPAction. The server alone decides how the two differ.
            Dim results() As Object = Me.Invoke("SetDbNodeZskState", New Object() {dsIn})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginSetDbNodeZskState(ByVal dsIn As dsWdxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke reuses the SetDbNodeZskState metadata by name, as the other Begin
            ' methods do.
            Return Me.BeginInvoke("SetDbNodeZskState", New Object() {dsIn}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSetDbNodeZskState(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/GetDbNodeZskState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDbNodeZskState(ByVal strNodeId As String, ByVal bRefresh As Boolean) As dsWdxx
            ' The array order, strNodeId first and bRefresh second, must follow the method's
            ' parameter order, because Invoke pairs the values with the parameters by position. A
            ' Nothing node id is still sent as part of the request.
            Dim results() As Object = Me.Invoke("GetDbNodeZskState", New Object() {strNodeId, bRefresh})
            Return CType(results(0),dsWdxx)
        End Function
        
        '''<remarks/>
        Public Function BeginGetDbNodeZskState(ByVal strNodeId As String, ByVal bRefresh As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array must list the node id and the flag in the same order as the
            ' blocking GetDbNodeZskState.
            Return Me.BeginInvoke("GetDbNodeZskState", New Object() {strNodeId, bRefresh}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetDbNodeZskState(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The cast is the same as in the blocking version, so an empty reply gives Nothing on
            ' both paths.
            Return CType(results(0),dsWdxx)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/SetDbTreeState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetDbTreeState(ByVal dsIn As dsWdxx) As String
            ' This sends a dsWdxx data set under the SetDbTreeState operation. The shape of the
            ' payload is the same as for the other dsWdxx setters.
            Dim results() As Object = Me.Invoke("SetDbTreeState", New Object() {dsIn})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginSetDbTreeState(ByVal dsIn As dsWdxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This starts the tree save without waiting. Call EndSetDbTreeState with the returned
            ' IAsyncResult to get the reply or the error.
            Return Me.BeginInvoke("SetDbTreeState", New Object() {dsIn}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSetDbTreeState(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvCache/S_DB/GetDbTreeState", RequestNamespace:="http://tempuri.org/SrvCache/S_DB", ResponseNamespace:="http://tempuri.org/SrvCache/S_DB", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDbTreeState(ByVal bRefresh As Boolean) As dsWdxx
            ' The tree fetch takes only the refresh flag. Unlike the node fetch, it sends no
            ' identifier.
            Dim results() As Object = Me.Invoke("GetDbTreeState", New Object() {bRefresh})
            Return CType(results(0),dsWdxx)
        End Function
        
        '''<remarks/>
        Public Function BeginGetDbTreeState(ByVal bRefresh As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The callback runs on a thread-pool thread, so a Windows Forms caller must marshal
            ' back to the UI thread before touching controls.
            Return Me.BeginInvoke("GetDbTreeState", New Object() {bRefresh}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetDbTreeState(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            ' EndInvoke throws here if the request failed, so wrap this call, not the Begin call,
            ' when handling service errors.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
    End Class
    
End Namespace
