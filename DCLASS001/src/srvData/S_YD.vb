Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace srvData
    
    ''' <summary>
    ''' Client proxy for the S_YD SOAP service. Each operation is a trio: a blocking method that
    ''' posts one request through Invoke, and a Begin and End pair that start the same request and
    ''' collect its reply later. Every operation attribute repeats the namespace declared on this
    ''' binding, and each action URI is that namespace followed by the operation name, so they must
    ''' all change together if the service's namespace changes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="S_YDSoap", [Namespace]:="http://www.dataservice.example/SrvData/S_YD.asmx")>  _
    Public Class S_YD
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Sets the endpoint for each new instance. An AppSettings entry under the key
        ''' DCLASS_001.srvData.S_YD replaces the built-in address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.dataservice.example/service/s_yd.asmx"
            ' AppSettings returns Nothing when the key is absent, and the built-in address then
            ' stays in place.
            Dim urlSetting As String = System.Configuration.ConfigurationSettings.AppSettings("DCLASS_001.srvData.S_YD")
            If (Not (urlSetting) Is Nothing) Then
                ' Only Nothing is tested, so a key that is present with an empty value sets Url to
                ' an empty string. Concatenating an empty string just yields the setting's own
                ' text.
                Me.Url = String.Concat(urlSetting, "")
            End If
        End Sub
        
        ''' <summary>
        ''' Returns an untyped DataSet for one type name. Unlike GetCsb, which returns the typed
        ''' dsCsb, the caller must read tables and columns here by name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetDsCSB", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDsCSB(ByVal sTypeName As String) As System.Data.DataSet
            ' The one value goes into the GetDsCSB wrapper element under the parameter's name,
            ' sTypeName.
            Dim results() As Object = Me.Invoke("GetDsCSB", New Object() {sTypeName})
            ' The DataSet is rebuilt from the response XML, so each call yields a new object. A
            ' missing return element yields Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the GetDsCSB request and returns its IAsyncResult, which is the handle
        ''' EndGetDsCSB needs.
        ''' </summary>
        Public Function BeginGetDsCSB(ByVal sTypeName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDsCSB", New Object() {sTypeName}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes the request begun by BeginGetDsCSB and applies the same DataSet cast as the
        ''' blocking call.
        ''' </summary>
        Public Function EndGetDsCSB(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends eleven strings as one AppendWtSB request and returns the Integer the service
        ''' replies with. The meaning of that number is defined by the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/AppendWtSB", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AppendWtSB(ByVal strCZID As String, ByVal strSBDW As String, ByVal strSBRY As String, ByVal strJLRY As String, ByVal strTJBB As String, ByVal strXMMC As String, ByVal strMKWZ As String, ByVal strCKZY As String, ByVal strWTMS As String, ByVal strCZY As String, ByVal strXGZT As String) As Integer
            ' All eleven parameters are strings, so the compiler cannot catch two values swapped
            ' in this array. The order must match the signature exactly for Invoke to pair each
            ' value with its element name.
            Dim results() As Object = Me.Invoke("AppendWtSB", New Object() {strCZID, strSBDW, strSBRY, strJLRY, strTJBB, strXMMC, strMKWZ, strCKZY, strWTMS, strCZY, strXGZT})
            ' Under VB rules, CType of Nothing to Integer gives 0, so an absent return value
            ' reaches the caller as 0 rather than as an error.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes the same eleven strings in the same order, followed by the callback and the state
        ''' object.
        ''' </summary>
        Public Function BeginAppendWtSB(ByVal strCZID As String, ByVal strSBDW As String, ByVal strSBRY As String, ByVal strJLRY As String, ByVal strTJBB As String, ByVal strXMMC As String, ByVal strMKWZ As String, ByVal strCKZY As String, ByVal strWTMS As String, ByVal strCZY As String, ByVal strXGZT As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AppendWtSB", New Object() {strCZID, strSBDW, strSBRY, strJLRY, strTJBB, strXMMC, strMKWZ, strCKZY, strWTMS, strCZY, strXGZT}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Integer from the finished request, with the same Nothing-to-0 conversion as
        ''' the blocking call.
        ''' </summary>
        Public Function EndAppendWtSB(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Sends three strings, sXMMC, sCat1 and sCat2, and receives an untyped DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetDsMenuCat", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDsMenuCat(ByVal sXMMC As String, ByVal sCat1 As String, ByVal sCat2 As String) As System.Data.DataSet
            ' The array order sXMMC, sCat1, sCat2 has to follow the parameter order, because
            ' Invoke matches values to elements by position.
            Dim results() As Object = Me.Invoke("GetDsMenuCat", New Object() {sXMMC, sCat1, sCat2})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetDsMenuCat with the same three strings in the same order.
        ''' </summary>
        Public Function BeginGetDsMenuCat(ByVal sXMMC As String, ByVal sCat1 As String, ByVal sCat2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDsMenuCat", New Object() {sXMMC, sCat1, sCat2}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a GetDsMenuCat request and returns its DataSet, or Nothing when the reply has
        ''' no result element.
        ''' </summary>
        Public Function EndGetDsMenuCat(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Same as GetDsMenuCat with a fourth string, sCat3, which is placed last in the argument
        ''' array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetDsMenuList", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDsMenuList(ByVal sXMMC As String, ByVal sCat1 As String, ByVal sCat2 As String, ByVal sCat3 As String) As System.Data.DataSet
            ' Four values in signature order make up the request body.
            Dim results() As Object = Me.Invoke("GetDsMenuList", New Object() {sXMMC, sCat1, sCat2, sCat3})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetDsMenuList; its argument array must list the same four strings
        ''' in the same order.
        ''' </summary>
        Public Function BeginGetDsMenuList(ByVal sXMMC As String, ByVal sCat1 As String, ByVal sCat2 As String, ByVal sCat3 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDsMenuList", New Object() {sXMMC, sCat1, sCat2, sCat3}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a GetDsMenuList request started by BeginGetDsMenuList.
        ''' </summary>
        Public Function EndGetDsMenuList(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends SQL text and a table name to the service and returns whatever DataSet it builds.
        ''' The proxy passes both strings through without inspecting them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetDataSet", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataSet(ByVal strSQL As String, ByVal strTable As String) As System.Data.DataSet
            ' strSQL goes first and strTable second, matching the parameter order.
            Dim results() As Object = Me.Invoke("GetDataSet", New Object() {strSQL, strTable})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetDataSet with the same two strings.
        ''' </summary>
        Public Function BeginGetDataSet(ByVal strSQL As String, ByVal strTable As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDataSet", New Object() {strSQL, strTable}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the DataSet from a finished GetDataSet request. Any fault from the service is
        ''' raised here.
        ''' </summary>
        Public Function EndGetDataSet(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Takes the same two arguments as clsTData.GetRYXXDataView, but sends them in a SOAP
        ''' request instead of querying through ODBC, and returns an untyped DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetDsRYXX", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDsRYXX(ByVal strWhere As String, ByVal strFieldList As String) As System.Data.DataSet
            ' strWhere goes first and strFieldList second. Both are sent as given, even when
            ' empty.
            Dim results() As Object = Me.Invoke("GetDsRYXX", New Object() {strWhere, strFieldList})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetDsRYXX.
        ''' </summary>
        Public Function BeginGetDsRYXX(ByVal strWhere As String, ByVal strFieldList As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDsRYXX", New Object() {strWhere, strFieldList}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the GetDsRYXX result with the same cast as the blocking call.
        ''' </summary>
        Public Function EndGetDsRYXX(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends one strWhere string and returns an untyped DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetDsCZY", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDsCZY(ByVal strWhere As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetDsCZY", New Object() {strWhere})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetDsCZY.
        ''' </summary>
        Public Function BeginGetDsCZY(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDsCZY", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes GetDsCZY and returns its DataSet or Nothing.
        ''' </summary>
        Public Function EndGetDsCZY(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends a user ID and a password and returns a typed dsRyxx. A missing return element
        ''' gives Nothing, so test for it before reading any table.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/CheckUser", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUser(ByVal sUserID As String, ByVal sPassword As String) As dsRyxx
            ' sUserID comes before sPassword in both the signature and the array, and the two must
            ' stay aligned.
            Dim results() As Object = Me.Invoke("CheckUser", New Object() {sUserID, sPassword})
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of CheckUser with the same two strings.
        ''' </summary>
        Public Function BeginCheckUser(ByVal sUserID As String, ByVal sPassword As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckUser", New Object() {sUserID, sPassword}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes CheckUser. A fault raised by the service surfaces from EndInvoke here.
        ''' </summary>
        Public Function EndCheckUser(ByVal asyncResult As System.IAsyncResult) As dsRyxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Has the same parameters and return type as CheckUser but its own operation name and
        ''' action, so the service handles it as a separate call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/CheckUser1", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUser1(ByVal sUserID As String, ByVal sPassword As String) As dsRyxx
            Dim results() As Object = Me.Invoke("CheckUser1", New Object() {sUserID, sPassword})
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of CheckUser1.
        ''' </summary>
        Public Function BeginCheckUser1(ByVal sUserID As String, ByVal sPassword As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckUser1", New Object() {sUserID, sPassword}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes CheckUser1 with the same dsRyxx cast.
        ''' </summary>
        Public Function EndCheckUser1(ByVal asyncResult As System.IAsyncResult) As dsRyxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Sends one user ID and returns an Integer. As with AppendWtSB, an absent value becomes 0
        ''' after the cast.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/CheckUserExist", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUserExist(ByVal sUserID As String) As Integer
            Dim results() As Object = Me.Invoke("CheckUserExist", New Object() {sUserID})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of CheckUserExist.
        ''' </summary>
        Public Function BeginCheckUserExist(ByVal sUserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckUserExist", New Object() {sUserID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the Integer from a finished CheckUserExist request.
        ''' </summary>
        Public Function EndCheckUserExist(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Mirrors CheckUserExist under its own operation name and action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/CheckUserExist1", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUserExist1(ByVal sUserID As String) As Integer
            Dim results() As Object = Me.Invoke("CheckUserExist1", New Object() {sUserID})
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of CheckUserExist1.
        ''' </summary>
        Public Function BeginCheckUserExist1(ByVal sUserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckUserExist1", New Object() {sUserID}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes CheckUserExist1 and converts the reply to Integer.
        ''' </summary>
        Public Function EndCheckUserExist1(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Takes no arguments and returns a typed dsNews.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetNews", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNews() As dsNews
            ' New Object(-1) {} declares an array with upper bound -1, which means zero elements,
            ' so the request wrapper carries no child elements.
            Dim results() As Object = Me.Invoke("GetNews", New Object(-1) {})
            Return CType(results(0),dsNews)
        End Function
        
        ''' <summary>
        ''' Only the callback and the state vary here, because the operation has no inputs.
        ''' </summary>
        Public Function BeginGetNews(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetNews", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetNews and returns its dsNews, or Nothing for an empty reply.
        ''' </summary>
        Public Function EndGetNews(ByVal asyncResult As System.IAsyncResult) As dsNews
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsNews)
        End Function
        
        ''' <summary>
        ''' Returns the same dsNews type as GetNews but sends a strWhere string as its only element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetNews1", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNews1(ByVal strWhere As String) As dsNews
            Dim results() As Object = Me.Invoke("GetNews1", New Object() {strWhere})
            Return CType(results(0),dsNews)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetNews1.
        ''' </summary>
        Public Function BeginGetNews1(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetNews1", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetNews1.
        ''' </summary>
        Public Function EndGetNews1(ByVal asyncResult As System.IAsyncResult) As dsNews
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsNews)
        End Function
        
        ''' <summary>
        ''' Read half of a pair with UpdateWtfk. The dsWtfk returned here has the type UpdateWtfk
        ''' accepts, so it can be edited and sent back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetWtfk", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWtfk(ByVal strWhere As String) As dsWtfk
            Dim results() As Object = Me.Invoke("GetWtfk", New Object() {strWhere})
            ' A reply without the result element gives Nothing, not an empty dsWtfk.
            Return CType(results(0),dsWtfk)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetWtfk.
        ''' </summary>
        Public Function BeginGetWtfk(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWtfk", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetWtfk with the same dsWtfk cast.
        ''' </summary>
        Public Function EndGetWtfk(ByVal asyncResult As System.IAsyncResult) As dsWtfk
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWtfk)
        End Function
        
        ''' <summary>
        ''' Sends a whole dsWtfk and receives a dsWtfk back. The returned set is deserialised from
        ''' the response, so it is a different object from the one passed in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateWtfk", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateWtfk(ByVal NewsChanges As dsWtfk) As dsWtfk
            ' The element name comes from the parameter name NewsChanges, which each typed-set
            ' Update method in this class uses. Renaming it in one method changes only that
            ' operation's message.
            Dim results() As Object = Me.Invoke("UpdateWtfk", New Object() {NewsChanges})
            Return CType(results(0),dsWtfk)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateWtfk. The set is serialised into the request when this call
        ''' is made.
        ''' </summary>
        Public Function BeginUpdateWtfk(ByVal NewsChanges As dsWtfk, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateWtfk", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the dsWtfk the service sent back for the request begun by BeginUpdateWtfk.
        ''' </summary>
        Public Function EndUpdateWtfk(ByVal asyncResult As System.IAsyncResult) As dsWtfk
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWtfk)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a dsRyxx, the same typed set that CheckUser returns and that
        ''' AddLog takes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetRyxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRyxx(ByVal strWhere As String) As dsRyxx
            Dim results() As Object = Me.Invoke("GetRyxx", New Object() {strWhere})
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetRyxx.
        ''' </summary>
        Public Function BeginGetRyxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRyxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetRyxx.
        ''' </summary>
        Public Function EndGetRyxx(ByVal asyncResult As System.IAsyncResult) As dsRyxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Sends a dsRyxx under NewsChanges and returns the dsRyxx the service replies with, as a
        ''' new object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateRyxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateRyxx(ByVal NewsChanges As dsRyxx) As dsRyxx
            Dim results() As Object = Me.Invoke("UpdateRyxx", New Object() {NewsChanges})
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateRyxx.
        ''' </summary>
        Public Function BeginUpdateRyxx(ByVal NewsChanges As dsRyxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateRyxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateRyxx and casts the reply to dsRyxx.
        ''' </summary>
        Public Function EndUpdateRyxx(ByVal asyncResult As System.IAsyncResult) As dsRyxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsRyxx)
        End Function
        
        ''' <summary>
        ''' Typed counterpart of GetDsCSB: it takes a strWhere string instead of a type name and
        ''' returns dsCsb instead of a plain DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetCsb", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCsb(ByVal strWhere As String) As dsCsb
            Dim results() As Object = Me.Invoke("GetCsb", New Object() {strWhere})
            Return CType(results(0),dsCsb)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetCsb.
        ''' </summary>
        Public Function BeginGetCsb(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCsb", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetCsb.
        ''' </summary>
        Public Function EndGetCsb(ByVal asyncResult As System.IAsyncResult) As dsCsb
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCsb)
        End Function
        
        ''' <summary>
        ''' Sends a dsCsb and returns the dsCsb in the reply. Pair it with GetCsb to read, edit and
        ''' send back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateCsb", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateCsb(ByVal NewsChanges As dsCsb) As dsCsb
            Dim results() As Object = Me.Invoke("UpdateCsb", New Object() {NewsChanges})
            Return CType(results(0),dsCsb)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateCsb.
        ''' </summary>
        Public Function BeginUpdateCsb(ByVal NewsChanges As dsCsb, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateCsb", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateCsb.
        ''' </summary>
        Public Function EndUpdateCsb(ByVal asyncResult As System.IAsyncResult) As dsCsb
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCsb)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsQxb.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetQxb", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetQxb(ByVal strWhere As String) As dsQxb
            Dim results() As Object = Me.Invoke("GetQxb", New Object() {strWhere})
            Return CType(results(0),dsQxb)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetQxb.
        ''' </summary>
        Public Function BeginGetQxb(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetQxb", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetQxb.
        ''' </summary>
        Public Function EndGetQxb(ByVal asyncResult As System.IAsyncResult) As dsQxb
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsQxb)
        End Function
        
        ''' <summary>
        ''' Sends a dsQxb under NewsChanges and returns the dsQxb in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateQxb", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateQxb(ByVal NewsChanges As dsQxb) As dsQxb
            Dim results() As Object = Me.Invoke("UpdateQxb", New Object() {NewsChanges})
            Return CType(results(0),dsQxb)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateQxb.
        ''' </summary>
        Public Function BeginUpdateQxb(ByVal NewsChanges As dsQxb, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateQxb", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateQxb.
        ''' </summary>
        Public Function EndUpdateQxb(ByVal asyncResult As System.IAsyncResult) As dsQxb
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsQxb)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsGzrz.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetGzrz", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGzrz(ByVal strWhere As String) As dsGzrz
            Dim results() As Object = Me.Invoke("GetGzrz", New Object() {strWhere})
            Return CType(results(0),dsGzrz)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetGzrz.
        ''' </summary>
        Public Function BeginGetGzrz(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetGzrz", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetGzrz.
        ''' </summary>
        Public Function EndGetGzrz(ByVal asyncResult As System.IAsyncResult) As dsGzrz
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGzrz)
        End Function
        
        ''' <summary>
        ''' Sends a dsGzrz and returns the dsGzrz in the reply, following the same Get and Update
        ''' pattern as the other typed sets.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateGzrz", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateGzrz(ByVal NewsChanges As dsGzrz) As dsGzrz
            Dim results() As Object = Me.Invoke("UpdateGzrz", New Object() {NewsChanges})
            Return CType(results(0),dsGzrz)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateGzrz.
        ''' </summary>
        Public Function BeginUpdateGzrz(ByVal NewsChanges As dsGzrz, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateGzrz", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateGzrz.
        ''' </summary>
        Public Function EndUpdateGzrz(ByVal asyncResult As System.IAsyncResult) As dsGzrz
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGzrz)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsLyxx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetLyxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLyxx(ByVal strWhere As String) As dsLyxx
            Dim results() As Object = Me.Invoke("GetLyxx", New Object() {strWhere})
            Return CType(results(0),dsLyxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetLyxx.
        ''' </summary>
        Public Function BeginGetLyxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLyxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetLyxx.
        ''' </summary>
        Public Function EndGetLyxx(ByVal asyncResult As System.IAsyncResult) As dsLyxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsLyxx)
        End Function
        
        ''' <summary>
        ''' Sends a dsLyxx and returns the dsLyxx in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateLyxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateLyxx(ByVal NewsChanges As dsLyxx) As dsLyxx
            Dim results() As Object = Me.Invoke("UpdateLyxx", New Object() {NewsChanges})
            Return CType(results(0),dsLyxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateLyxx.
        ''' </summary>
        Public Function BeginUpdateLyxx(ByVal NewsChanges As dsLyxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateLyxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateLyxx.
        ''' </summary>
        Public Function EndUpdateLyxx(ByVal asyncResult As System.IAsyncResult) As dsLyxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsLyxx)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsGqxx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetGqxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGqxx(ByVal strWhere As String) As dsGqxx
            Dim results() As Object = Me.Invoke("GetGqxx", New Object() {strWhere})
            Return CType(results(0),dsGqxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetGqxx.
        ''' </summary>
        Public Function BeginGetGqxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetGqxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetGqxx.
        ''' </summary>
        Public Function EndGetGqxx(ByVal asyncResult As System.IAsyncResult) As dsGqxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGqxx)
        End Function
        
        ''' <summary>
        ''' Sends a dsGqxx and returns the dsGqxx in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateGqxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateGqxx(ByVal NewsChanges As dsGqxx) As dsGqxx
            Dim results() As Object = Me.Invoke("UpdateGqxx", New Object() {NewsChanges})
            Return CType(results(0),dsGqxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateGqxx.
        ''' </summary>
        Public Function BeginUpdateGqxx(ByVal NewsChanges As dsGqxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateGqxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateGqxx.
        ''' </summary>
        Public Function EndUpdateGqxx(ByVal asyncResult As System.IAsyncResult) As dsGqxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGqxx)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsFwxx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetFwxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFwxx(ByVal strWhere As String) As dsFwxx
            Dim results() As Object = Me.Invoke("GetFwxx", New Object() {strWhere})
            Return CType(results(0),dsFwxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetFwxx.
        ''' </summary>
        Public Function BeginGetFwxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetFwxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetFwxx.
        ''' </summary>
        Public Function EndGetFwxx(ByVal asyncResult As System.IAsyncResult) As dsFwxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsFwxx)
        End Function
        
        ''' <summary>
        ''' Sends a dsFwxx and returns the dsFwxx in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateFwxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateFwxx(ByVal NewsChanges As dsFwxx) As dsFwxx
            Dim results() As Object = Me.Invoke("UpdateFwxx", New Object() {NewsChanges})
            Return CType(results(0),dsFwxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateFwxx.
        ''' </summary>
        Public Function BeginUpdateFwxx(ByVal NewsChanges As dsFwxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateFwxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateFwxx.
        ''' </summary>
        Public Function EndUpdateFwxx(ByVal asyncResult As System.IAsyncResult) As dsFwxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsFwxx)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsZyxz.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetZyxz", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetZyxz(ByVal strWhere As String) As dsZyxz
            Dim results() As Object = Me.Invoke("GetZyxz", New Object() {strWhere})
            Return CType(results(0),dsZyxz)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetZyxz.
        ''' </summary>
        Public Function BeginGetZyxz(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetZyxz", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetZyxz.
        ''' </summary>
        Public Function EndGetZyxz(ByVal asyncResult As System.IAsyncResult) As dsZyxz
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsZyxz)
        End Function
        
        ''' <summary>
        ''' Sends a dsZyxz and returns the dsZyxz in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateZyxz", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateZyxz(ByVal NewsChanges As dsZyxz) As dsZyxz
            Dim results() As Object = Me.Invoke("UpdateZyxz", New Object() {NewsChanges})
            Return CType(results(0),dsZyxz)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateZyxz.
        ''' </summary>
        Public Function BeginUpdateZyxz(ByVal NewsChanges As dsZyxz, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateZyxz", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateZyxz.
        ''' </summary>
        Public Function EndUpdateZyxz(ByVal asyncResult As System.IAsyncResult) As dsZyxz
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsZyxz)
        End Function
        
        ''' <summary>
        ''' Declared as a Sub, yet it is still a request and reply. The call blocks until the
        ''' service answers, and a fault still throws.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/AddLog", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub AddLog(ByVal strCZNR As String, ByVal dsUserIn As dsRyxx, ByVal strIpFrom As String)
            ' The three values are sent in signature order, with the dsRyxx serialised whole
            ' between the two strings. The array Invoke returns is ignored because there is no
            ' result.
            Me.Invoke("AddLog", New Object() {strCZNR, dsUserIn, strIpFrom})
        End Sub
        
        Public Function BeginAddLog(ByVal strCZNR As String, ByVal dsUserIn As dsRyxx, ByVal strIpFrom As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of AddLog with the same three values.
            Return Me.BeginInvoke("AddLog", New Object() {strCZNR, dsUserIn, strIpFrom}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Nothing comes back, but this must still be called to complete the request and to see any
        ''' fault it raised.
        ''' </summary>
        Public Sub EndAddLog(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Takes no arguments and returns the service's string unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetVistor", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVistor() As String
            ' An empty array again, as in GetNews, because the operation has no inputs.
            Dim results() As Object = Me.Invoke("GetVistor", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetVistor.
        ''' </summary>
        Public Function BeginGetVistor(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetVistor", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetVistor. An absent string result gives Nothing.
        ''' </summary>
        Public Function EndGetVistor(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsCzjl.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetLog", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLog(ByVal strWhere As String) As dsCzjl
            Dim results() As Object = Me.Invoke("GetLog", New Object() {strWhere})
            Return CType(results(0),dsCzjl)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetLog.
        ''' </summary>
        Public Function BeginGetLog(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLog", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetLog.
        ''' </summary>
        Public Function EndGetLog(ByVal asyncResult As System.IAsyncResult) As dsCzjl
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsCzjl)
        End Function
        
        ''' <summary>
        ''' Sends strPass and then strSql, and returns the service's string reply. The proxy adds no
        ''' handling of its own.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateDb", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateDb(ByVal strPass As String, ByVal strSql As String) As String
            ' The two strings must stay in this order, because the service tells them apart only
            ' by their element names taken from the parameters.
            Dim results() As Object = Me.Invoke("UpdateDb", New Object() {strPass, strSql})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateDb with the same two strings.
        ''' </summary>
        Public Function BeginUpdateDb(ByVal strPass As String, ByVal strSql As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateDb", New Object() {strPass, strSql}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateDb and returns its string.
        ''' </summary>
        Public Function EndUpdateDb(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsTxl.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetTxl", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTxl(ByVal strWhere As String) As dsTxl
            Dim results() As Object = Me.Invoke("GetTxl", New Object() {strWhere})
            Return CType(results(0),dsTxl)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetTxl.
        ''' </summary>
        Public Function BeginGetTxl(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetTxl", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetTxl.
        ''' </summary>
        Public Function EndGetTxl(ByVal asyncResult As System.IAsyncResult) As dsTxl
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsTxl)
        End Function
        
        ''' <summary>
        ''' Sends a dsTxl and returns the dsTxl in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateTxl", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateTxl(ByVal NewsChanges As dsTxl) As dsTxl
            Dim results() As Object = Me.Invoke("UpdateTxl", New Object() {NewsChanges})
            Return CType(results(0),dsTxl)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateTxl.
        ''' </summary>
        Public Function BeginUpdateTxl(ByVal NewsChanges As dsTxl, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateTxl", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateTxl.
        ''' </summary>
        Public Function EndUpdateTxl(ByVal asyncResult As System.IAsyncResult) As dsTxl
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsTxl)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsGpxx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetGpxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGpxx(ByVal strWhere As String) As dsGpxx
            Dim results() As Object = Me.Invoke("GetGpxx", New Object() {strWhere})
            Return CType(results(0),dsGpxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetGpxx.
        ''' </summary>
        Public Function BeginGetGpxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetGpxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetGpxx.
        ''' </summary>
        Public Function EndGetGpxx(ByVal asyncResult As System.IAsyncResult) As dsGpxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGpxx)
        End Function
        
        ''' <summary>
        ''' Sends a dsGpxx and returns the dsGpxx in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateGpxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateGpxx(ByVal NewsChanges As dsGpxx) As dsGpxx
            Dim results() As Object = Me.Invoke("UpdateGpxx", New Object() {NewsChanges})
            Return CType(results(0),dsGpxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateGpxx.
        ''' </summary>
        Public Function BeginUpdateGpxx(ByVal NewsChanges As dsGpxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateGpxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateGpxx.
        ''' </summary>
        Public Function EndUpdateGpxx(ByVal asyncResult As System.IAsyncResult) As dsGpxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsGpxx)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsRjxx.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetRjxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRjxx(ByVal strWhere As String) As dsRjxx
            Dim results() As Object = Me.Invoke("GetRjxx", New Object() {strWhere})
            Return CType(results(0),dsRjxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetRjxx.
        ''' </summary>
        Public Function BeginGetRjxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetRjxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetRjxx.
        ''' </summary>
        Public Function EndGetRjxx(ByVal asyncResult As System.IAsyncResult) As dsRjxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsRjxx)
        End Function
        
        ''' <summary>
        ''' Sends a dsRjxx and returns the dsRjxx in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateRjxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateRjxx(ByVal NewsChanges As dsRjxx) As dsRjxx
            Dim results() As Object = Me.Invoke("UpdateRjxx", New Object() {NewsChanges})
            Return CType(results(0),dsRjxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateRjxx.
        ''' </summary>
        Public Function BeginUpdateRjxx(ByVal NewsChanges As dsRjxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateRjxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateRjxx.
        ''' </summary>
        Public Function EndUpdateRjxx(ByVal asyncResult As System.IAsyncResult) As dsRjxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsRjxx)
        End Function
        
        ''' <summary>
        ''' Sends strWhere and returns a typed dsWdxx, the same type that GetWdxxAnyLen returns and
        ''' UpdateWdxx accepts.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetWdxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdxx(ByVal strWhere As String) As dsWdxx
            Dim results() As Object = Me.Invoke("GetWdxx", New Object() {strWhere})
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetWdxx.
        ''' </summary>
        Public Function BeginGetWdxx(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWdxx", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetWdxx.
        ''' </summary>
        Public Function EndGetWdxx(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Takes the same strWhere as GetWdxx but returns raw bytes. The base64Binary attribute
        ''' makes XmlSerializer decode the base64 text of the reply into a Byte array, and how to
        ''' read those bytes is up to the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetWdxx1", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdxx1(ByVal strWhere As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetWdxx1", New Object() {strWhere})
            ' An absent result element gives Nothing, not an empty array, so check for Nothing
            ' before reading Length.
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetWdxx1(ByVal strWhere As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of GetWdxx1.
            Return Me.BeginInvoke("GetWdxx1", New Object() {strWhere}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The End method keeps the Byte() result type. The base64 decoding happens during
        ''' EndInvoke, before this cast.
        ''' </summary>
        Public Function EndGetWdxx1(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Sends a dsWdxx under NewsChanges and returns the dsWdxx in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/UpdateWdxx", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateWdxx(ByVal NewsChanges As dsWdxx) As dsWdxx
            Dim results() As Object = Me.Invoke("UpdateWdxx", New Object() {NewsChanges})
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UpdateWdxx.
        ''' </summary>
        Public Function BeginUpdateWdxx(ByVal NewsChanges As dsWdxx, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateWdxx", New Object() {NewsChanges}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes UpdateWdxx.
        ''' </summary>
        Public Function EndUpdateWdxx(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Like GetWdxx but with a second value, sContLen. It is declared as a String, so the
        ''' caller formats any length as text before calling.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.dataservice.example/SrvData/S_YD.asmx/GetWdxxAnyLen", RequestNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", ResponseNamespace:="http://www.dataservice.example/SrvData/S_YD.asmx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWdxxAnyLen(ByVal strWhere As String, ByVal sContLen As String) As dsWdxx
            ' strWhere comes first and sContLen second, in signature order.
            Dim results() As Object = Me.Invoke("GetWdxxAnyLen", New Object() {strWhere, sContLen})
            Return CType(results(0),dsWdxx)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of GetWdxxAnyLen with the same two strings.
        ''' </summary>
        Public Function BeginGetWdxxAnyLen(ByVal strWhere As String, ByVal sContLen As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWdxxAnyLen", New Object() {strWhere, sContLen}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes GetWdxxAnyLen and returns its dsWdxx or Nothing.
        ''' </summary>
        Public Function EndGetWdxxAnyLen(ByVal asyncResult As System.IAsyncResult) As dsWdxx
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),dsWdxx)
        End Function
    End Class
    
End Namespace
