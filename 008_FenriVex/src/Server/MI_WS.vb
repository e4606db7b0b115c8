' SOAP client proxy for the inventory web service, built on SoapHttpClientProtocol. Each operation
' appears three times: a blocking method that calls Invoke and casts the first element of the
' returned object array, and a Begin/End pair that runs the same call through BeginInvoke and
' unwraps the result from EndInvoke. The attributes supply operation names, SOAP actions and
' request and response namespaces. The base class sends arguments and reads replies as
' document-literal, wrapped messages. Callers set Url before calling, as MZ_Util does with GetURL,
' because the constructor only supplies a local default.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Server
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MI_WSSoap", [Namespace]:="http://tempuri.org/MobileInventory/WebServices/MI_WS")>  _
    Partial Public Class MI_WS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' A default endpoint on the local machine. MZ_Util overwrites Url before each use.
            Me.Url = "http://localhost/MI_WebServices/MI_WS.asmx"
        End Sub
        
        ''' <summary>
        ''' Wrapped style puts strval as a child of an EchoString request element. The reply's
        ''' MyTime element is read as an XML Schema time and returned as a Date, so the result is a
        ''' time value, not the echoed text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileInventory/WebServices/MI_WS/EchoString", RequestNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", ResponseNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EchoString(ByVal strval As String) As <System.Xml.Serialization.XmlElementAttribute("MyTime", DataType:="time")> Date
            ' Invoke blocks until the reply arrives. It raises an exception for a SOAP fault or an
            ' unreachable server, and CheckConnection turns any such exception into False.
            Dim results() As Object = Me.Invoke("EchoString", New Object() {strval})
            Return CType(results(0),Date)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the request completes,
        ''' and asyncState is handed back through the IAsyncResult.
        ''' </summary>
        Public Function BeginEchoString(ByVal strval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EchoString", New Object() {strval}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Takes the IAsyncResult from BeginEchoString. It waits if the call is still running and
        ''' rethrows any error the call raised.
        ''' </summary>
        Public Function EndEchoString(ByVal asyncResult As System.IAsyncResult) As <System.Xml.Serialization.XmlElementAttribute("MyTime", DataType:="time")> Date
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function
        
        ''' <summary>
        ''' Returns the whole locations document as one string. DownloadData reads Location elements
        ''' with an Id attribute and a Name child, and Rack elements with an Id attribute and
        ''' LocationId and RackNumber children.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileInventory/WebServices/MI_WS/GetLocations", RequestNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", ResponseNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLocations() As String
            ' An empty argument array sends a request element with no children.
            Dim results() As Object = Me.Invoke("GetLocations", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetLocations(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of GetLocations. EndGetLocations must receive the IAsyncResult
            ' returned here.
            Return Me.BeginInvoke("GetLocations", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetLocations(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same shape as GetLocations. The string holds ItemType elements, each with an Id
        ''' attribute and a Description child, which DownloadData turns into ItemType rows.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileInventory/WebServices/MI_WS/GetItemTypes", RequestNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", ResponseNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetItemTypes() As String
            Dim results() As Object = Me.Invoke("GetItemTypes", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetItemTypes(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetItemTypes", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetItemTypes(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' username and password are sent as ordinary elements of the SOAP body. The service's
        ''' Boolean answer is returned unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileInventory/WebServices/MI_WS/Login", RequestNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", ResponseNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As Boolean
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginLogin(ByVal username As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Login", New Object() {username, password}, callback, asyncState)
        End Function
        
        Public Function EndLogin(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends a whole batch of items as a single XML string argument, and the first result is
        ''' cast straight to Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileInventory/WebServices/MI_WS/AddItems", RequestNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", ResponseNamespace:="http://tempuri.org/MobileInventory/WebServices/MI_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddItems(ByVal itemXML As String) As Boolean
            Dim results() As Object = Me.Invoke("AddItems", New Object() {itemXML})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginAddItems(ByVal itemXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddItems", New Object() {itemXML}, callback, asyncState)
        End Function
        
        Public Function EndAddItems(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke rethrows any error from the asynchronous AddItems call before the cast.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
    End Class
    
End Namespace
