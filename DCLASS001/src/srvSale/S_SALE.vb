Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srvSale
    
    ''' <summary>
    ''' Gives the program typed access to a SOAP web service. Each service operation appears as a
    ''' blocking method plus a Begin/End pair for asynchronous use, and all of them go through the
    ''' Invoke, BeginInvoke and EndInvoke methods inherited from SoapHttpClientProtocol. Read
    ''' operations send a filter string and get a typed dataset back. Save and posting operations
    ''' send a dataset or scalar values and get a dataset, an Integer or a String in reply. The only
    ''' state the methods share is the inherited connection settings, chiefly Url, which the
    ''' constructor sets and every call reads when it sends. Every Begin call must later be matched
    ''' by the End call of the same operation, given the IAsyncResult that Begin returned.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="S_SALESoap",  _
        [Namespace]:="http://tempuri.org/SrvSale/S_SALE")>  _
    Public Class S_SALE
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Sets the default endpoint for every call. A caller that needs another server can assign
        ''' Url after construction, and later calls on this instance go to the new address, because
        ''' Invoke reads the property each time it sends.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.evletec.example/service/s_sale.asmx"
            Dim urlSetting As String = System.Configuration.ConfigurationSettings.AppSettings("DCLASS_001.srvSale.S_SALE")
            If (Not (urlSetting) Is Nothing) Then
                Me.Url = String.Concat(urlSetting, "")
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAPAction string, request and response namespaces, literal use and wrapped style
        ''' must all match what the service expects. The request body is one element named after the
        ''' operation in that namespace, with one child element per parameter named after the
        ''' parameter. Renaming strWhere or editing any of these strings still compiles, but it
        ''' changes the message on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetSpxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSpxx(ByVal strWhere As String) As dsSpxx
            ' Invoke blocks the calling thread until the reply arrives or the inherited Timeout
            ' runs out. It finds this method's SOAP attribute by the name passed, so the string
            ' must equal the VB method name, and the object array must list arguments in parameter
            ' order. A server fault surfaces here as a SoapException and a transport failure as a
            ' WebException.
            Dim results() As Object = Me.Invoke("GetSpxx", New Object() {strWhere})
            ' results(0) holds the deserialized return value. The dataset is a new object built
            ' from the response XML, so it shares no rows or tables with anything the caller
            ' already holds.
            Return CType(results(0),dsSpxx)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once. The callback, if given,
        ''' runs when the reply is in, usually on a thread-pool thread, so a Windows Forms handler
        ''' must marshal back to the UI thread before touching controls. asyncState reaches the
        ''' callback unchanged as IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginGetSpxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetSpxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be given the IAsyncResult that BeginGetSpxx returned, and it blocks if that call
        ''' has not finished yet.
        ''' </summary>
        Public Function EndGetSpxx(ByVal asyncResult As System.IAsyncResult) As dsSpxx
            ' A fault or transport error from the asynchronous call is thrown here, not in
            ' BeginGetSpxx or in the callback. Without a matching End call such failures go
            ' unseen.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsSpxx)
        End Function
        
        ''' <summary>
        ''' Sends NewsChanges and receives a dataset back. The reply is deserialized into a new
        ''' instance, so whatever the server returns appears only in the result and not in the
        ''' argument the caller passed; merging it back is the caller's job.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/UpdateSpxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateSpxx(ByVal NewsChanges As dsSpxx) As dsSpxx
            ' A DataSet argument is written with its schema and its rows in diffgram form, so row
            ' states such as added, modified and deleted travel with it. The message size grows
            ' with every row the caller leaves in the dataset, changed or not.
            Dim results() As Object = Me.Invoke("UpdateSpxx", New Object() {NewsChanges})
            Return CType(results(0),dsSpxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of UpdateSpxx. Until EndUpdateSpxx returns, the caller should not
        ''' assume the server has stored anything.
        ''' </summary>
        Public Function BeginUpdateSpxx(ByVal NewsChanges As dsSpxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateSpxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the server's dsSpxx for the call that BeginUpdateSpxx started, and throws any
        ''' fault that call raised.
        ''' </summary>
        Public Function EndUpdateSpxx(ByVal asyncResult As System.IAsyncResult) As dsSpxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsSpxx)
        End Function
        
        ''' <summary>
        ''' Same pattern as GetSpxx, returning a dsCkxx. strWhere is sent as plain text, and its
        ''' meaning is left wholly to the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetCkxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCkxx(ByVal strWhere As String) As dsCkxx
            Dim results() As Object = Me.Invoke("GetCkxx", New Object() {strWhere})
            Return CType(results(0),dsCkxx)
        End Function
        
        Public Function BeginGetCkxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCkxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetCkxx(ByVal asyncResult As System.IAsyncResult) As dsCkxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCkxx)
        End Function
        
        ''' <summary>
        ''' Same send-and-reply pattern as UpdateSpxx, but for dsCkxx. Because the returned dataset
        ''' is a separate object, code that keeps showing the argument will not see what the server
        ''' sent back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/UpdateCkxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateCkxx(ByVal NewsChanges As dsCkxx) As dsCkxx
            Dim results() As Object = Me.Invoke("UpdateCkxx", New Object() {NewsChanges})
            Return CType(results(0),dsCkxx)
        End Function
        
        Public Function BeginUpdateCkxx(ByVal NewsChanges As dsCkxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateCkxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        Public Function EndUpdateCkxx(ByVal asyncResult As System.IAsyncResult) As dsCkxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCkxx)
        End Function
        
        ''' <summary>
        ''' Read operation for dsGhsxx, built like GetSpxx and GetCkxx. A slow server blocks the
        ''' caller here for up to the Timeout.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetGhsxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGhsxx(ByVal strWhere As String) As dsGhsxx
            Dim results() As Object = Me.Invoke("GetGhsxx", New Object() {strWhere})
            Return CType(results(0),dsGhsxx)
        End Function
        
        Public Function BeginGetGhsxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetGhsxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetGhsxx(ByVal asyncResult As System.IAsyncResult) As dsGhsxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGhsxx)
        End Function
        
        ''' <summary>
        ''' Save operation for dsGhsxx. The parameter name NewsChanges becomes the element name in
        ''' the request, so it must stay the same as in the other Update methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/UpdateGhsxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateGhsxx(ByVal NewsChanges As dsGhsxx) As dsGhsxx
            Dim results() As Object = Me.Invoke("UpdateGhsxx", New Object() {NewsChanges})
            Return CType(results(0),dsGhsxx)
        End Function
        
        Public Function BeginUpdateGhsxx(ByVal NewsChanges As dsGhsxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateGhsxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        Public Function EndUpdateGhsxx(ByVal asyncResult As System.IAsyncResult) As dsGhsxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGhsxx)
        End Function
        
        ''' <summary>
        ''' Read operation for dsKcxx. There is no UpdateKcxx; dsKcxx goes back to the server only
        ''' through xs_spxs, xs_gkth and xs_posth.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetKcxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetKcxx(ByVal strWhere As String) As dsKcxx
            Dim results() As Object = Me.Invoke("GetKcxx", New Object() {strWhere})
            Return CType(results(0),dsKcxx)
        End Function
        
        Public Function BeginGetKcxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetKcxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetKcxx(ByVal asyncResult As System.IAsyncResult) As dsKcxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsKcxx)
        End Function
        
        ''' <summary>
        ''' Returns a dsXsd. The same name is used as a DataSet parameter of xs_pos_1 and xs_pos_2,
        ''' which take untyped datasets instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetXsd", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXsd(ByVal strWhere As String) As dsXsd
            Dim results() As Object = Me.Invoke("GetXsd", New Object() {strWhere})
            Return CType(results(0),dsXsd)
        End Function
        
        Public Function BeginGetXsd(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetXsd", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetXsd(ByVal asyncResult As System.IAsyncResult) As dsXsd
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsXsd)
        End Function
        
        ''' <summary>
        ''' Returns a dsXssp, built the same way as GetXsd.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetXssp", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXssp(ByVal strWhere As String) As dsXssp
            Dim results() As Object = Me.Invoke("GetXssp", New Object() {strWhere})
            Return CType(results(0),dsXssp)
        End Function
        
        Public Function BeginGetXssp(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetXssp", New Object() {strWhere}, callback, asyncState)
        End Function
        
        Public Function EndGetXssp(ByVal asyncResult As System.IAsyncResult) As dsXssp
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsXssp)
        End Function
        
        ''' <summary>
        ''' Scalar operation. The five values go in this order as elements named strCKID, strSPID,
        ''' iKCSL, dCBJ and strCZY, and the reply is one Integer whose meaning is set by the
        ''' service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/ck_cgjh", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ck_cgjh(ByVal strCKID As String, ByVal strSPID As String, ByVal iKCSL As Integer, ByVal dCBJ As Double, ByVal strCZY As String) As Integer
            ' The Integer and Double are boxed into the array and written with invariant XML
            ' formatting. A dCBJ of 12.5 is sent as 12.5 whatever the till's regional settings
            ' are.
            Dim results() As Object = Me.Invoke("ck_cgjh", New Object() {strCKID, strSPID, iKCSL, dCBJ, strCZY})
            Return CType(results(0),Integer)
        End Function
        
        Public Function Beginck_cgjh(ByVal strCKID As String, ByVal strSPID As String, ByVal iKCSL As Integer, ByVal dCBJ As Double, ByVal strCZY As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ck_cgjh", New Object() {strCKID, strSPID, iKCSL, dCBJ, strCZY}, callback, asyncState)
        End Function
        
        Public Function Endck_cgjh(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the same five arguments in the same order as ck_cgjh and differs only in operation
        ''' name and SOAPAction. Calling one in place of the other still compiles and sends a valid
        ''' request to the other operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/ck_cgth", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ck_cgth(ByVal strCKID As String, ByVal strSPID As String, ByVal iKCSL As Integer, ByVal dCBJ As Double, ByVal strCZY As String) As Integer
            Dim results() As Object = Me.Invoke("ck_cgth", New Object() {strCKID, strSPID, iKCSL, dCBJ, strCZY})
            Return CType(results(0),Integer)
        End Function
        
        Public Function Beginck_cgth(ByVal strCKID As String, ByVal strSPID As String, ByVal iKCSL As Integer, ByVal dCBJ As Double, ByVal strCZY As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ck_cgth", New Object() {strCKID, strSPID, iKCSL, dCBJ, strCZY}, callback, asyncState)
        End Function
        
        Public Function Endck_cgth(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Both strCKID_S and strCKID_D are strings, and their position in the array decides which
        ''' element each one travels in. Passing them swapped sends a well-formed request with their
        ''' roles reversed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/ck_kcdb", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ck_kcdb(ByVal strCKID_S As String, ByVal strCKID_D As String, ByVal strSPID As String, ByVal iDBSL As Integer, ByVal strCZY As String) As Integer
            ' iDBSL goes in fourth place, after strSPID, matching the parameter order above;
            ' reordering the array without the signature would send values under the wrong element
            ' names.
            Dim results() As Object = Me.Invoke("ck_kcdb", New Object() {strCKID_S, strCKID_D, strSPID, iDBSL, strCZY})
            Return CType(results(0),Integer)
        End Function
        
        Public Function Beginck_kcdb(ByVal strCKID_S As String, ByVal strCKID_D As String, ByVal strSPID As String, ByVal iDBSL As Integer, ByVal strCZY As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ck_kcdb", New Object() {strCKID_S, strCKID_D, strSPID, iDBSL, strCZY}, callback, asyncState)
        End Function
        
        Public Function Endck_kcdb(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Unlike ck_cgjh and ck_cgth, this operation has only four arguments and no dCBJ, so its
        ''' array holds four entries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/ck_bsby", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ck_bsby(ByVal strCKID As String, ByVal strSPID As String, ByVal iKCSL As Integer, ByVal strCZY As String) As Integer
            Dim results() As Object = Me.Invoke("ck_bsby", New Object() {strCKID, strSPID, iKCSL, strCZY})
            Return CType(results(0),Integer)
        End Function
        
        Public Function Beginck_bsby(ByVal strCKID As String, ByVal strSPID As String, ByVal iKCSL As Integer, ByVal strCZY As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ck_bsby", New Object() {strCKID, strSPID, iKCSL, strCZY}, callback, asyncState)
        End Function
        
        Public Function Endck_bsby(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends a dsKcxx and gets a new dsKcxx back. xs_gkth and xs_posth have the very same
        ''' signature, so only the operation name decides which server action runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_spxs", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_spxs(ByVal NewsChanges As dsKcxx) As dsKcxx
            Dim results() As Object = Me.Invoke("xs_spxs", New Object() {NewsChanges})
            Return CType(results(0),dsKcxx)
        End Function
        
        Public Function Beginxs_spxs(ByVal NewsChanges As dsKcxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_spxs", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        Public Function Endxs_spxs(ByVal asyncResult As System.IAsyncResult) As dsKcxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsKcxx)
        End Function
        
        ''' <summary>
        ''' Same shape as xs_spxs. A caller that picks the wrong one of these three methods gets no
        ''' compile-time warning.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_gkth", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_gkth(ByVal NewsChanges As dsKcxx) As dsKcxx
            Dim results() As Object = Me.Invoke("xs_gkth", New Object() {NewsChanges})
            Return CType(results(0),dsKcxx)
        End Function
        
        Public Function Beginxs_gkth(ByVal NewsChanges As dsKcxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_gkth", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        Public Function Endxs_gkth(ByVal asyncResult As System.IAsyncResult) As dsKcxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsKcxx)
        End Function
        
        ''' <summary>
        ''' Takes untyped DataSet parameters, so any DataSet, typed or not, can be passed. Inside
        ''' this method the parameter names dsXsd and dsXssp hide the typed dataset classes of the
        ''' same names, and on the wire they are the element names the service reads.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_pos_1", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_pos_1(ByVal dsXsd As System.Data.DataSet, ByVal dsXssp As System.Data.DataSet) As String
            ' Both datasets travel in one request, dsXsd first, so the server receives them in a
            ' single call. Its String reply is returned unchanged.
            Dim results() As Object = Me.Invoke("xs_pos_1", New Object() {dsXsd, dsXssp})
            Return CType(results(0),String)
        End Function
        
        Public Function Beginxs_pos_1(ByVal dsXsd As System.Data.DataSet, ByVal dsXssp As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_pos_1", New Object() {dsXsd, dsXssp}, callback, asyncState)
        End Function
        
        Public Function Endxs_pos_1(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same signature and message shape as xs_pos_1, so the operation name is the only
        ''' difference seen on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_pos_2", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_pos_2(ByVal dsXsd As System.Data.DataSet, ByVal dsXssp As System.Data.DataSet) As String
            Dim results() As Object = Me.Invoke("xs_pos_2", New Object() {dsXsd, dsXssp})
            Return CType(results(0),String)
        End Function
        
        Public Function Beginxs_pos_2(ByVal dsXsd As System.Data.DataSet, ByVal dsXssp As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_pos_2", New Object() {dsXsd, dsXssp}, callback, asyncState)
        End Function
        
        Public Function Endxs_pos_2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Third operation with the dsKcxx-in, dsKcxx-out signature of xs_spxs and xs_gkth.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_posth", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_posth(ByVal NewsChanges As dsKcxx) As dsKcxx
            Dim results() As Object = Me.Invoke("xs_posth", New Object() {NewsChanges})
            Return CType(results(0),dsKcxx)
        End Function
        
        Public Function Beginxs_posth(ByVal NewsChanges As dsKcxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_posth", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        Public Function Endxs_posth(ByVal asyncResult As System.IAsyncResult) As dsKcxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsKcxx)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a dsXsSort.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_sort", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_sort() As dsXsSort
            ' New Object(-1) {} is an array whose upper bound is -1, that is, zero elements. It
            ' matches the empty parameter list, so the request element carries no children.
            Dim results() As Object = Me.Invoke("xs_sort", New Object(-1) {})
            Return CType(results(0),dsXsSort)
        End Function
        
        ''' <summary>
        ''' Only the callback and state are needed, because the operation itself has no parameters.
        ''' </summary>
        Public Function Beginxs_sort(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_sort", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function Endxs_sort(ByVal asyncResult As System.IAsyncResult) As dsXsSort
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsXsSort)
        End Function
        
        ''' <summary>
        ''' Sends dsSpxxIn and returns a new dsSpxx built from the reply. The argument is not
        ''' updated by the call, so a caller that wants the server's data must use the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/xs_localspxx", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function xs_localspxx(ByVal dsSpxxIn As dsSpxx) As dsSpxx
            Dim results() As Object = Me.Invoke("xs_localspxx", New Object() {dsSpxxIn})
            Return CType(results(0),dsSpxx)
        End Function
        
        Public Function Beginxs_localspxx(ByVal dsSpxxIn As dsSpxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("xs_localspxx", New Object() {dsSpxxIn}, callback, asyncState)
        End Function
        
        Public Function Endxs_localspxx(ByVal asyncResult As System.IAsyncResult) As dsSpxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsSpxx)
        End Function
        
        ''' <summary>
        ''' Parameterless operation whose String reply is returned exactly as the server sent it;
        ''' any comparison or parsing of it is up to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SrvSale/S_SALE/GetPosFileVer", RequestNamespace:="http://tempuri.org/SrvSale/S_SALE", ResponseNamespace:="http://tempuri.org/SrvSale/S_SALE", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPosFileVer() As String
            Dim results() As Object = Me.Invoke("GetPosFileVer", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetPosFileVer(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetPosFileVer", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs with BeginGetPosFileVer and throws any failure from that call when it is ended.
        ''' </summary>
        Public Function EndGetPosFileVer(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
