' Wraps a remote SOAP web service so that callers can invoke its operations as ordinary methods.
' The operations echo a value as a time, list water sources, fetch image files and image notes,
' update notes, log in and add samples. Each operation comes as a blocking method plus a Begin/End
' pair for asynchronous use. Every method packs its arguments into an object array, hands it with
' the operation name to the base class, and casts the first returned element to the declared type.
' The only state is the inherited endpoint Url, which all calls share.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The binding name and namespace here must match the service description, because every operation
''' attribute below builds its SOAP action and wrapper namespaces from the same namespace.
''' DebuggerStepThrough makes the debugger step over these members instead of into them.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="MB_WSSoap", [Namespace]:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS")>  _
Public Class MB_WS
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' The constructor sets a default endpoint on the local machine. Callers can assign Url
    ''' afterwards to reach another server, and every later call uses that value.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = "http://localhost/MB_WebServices/MB_WS.asmx"
    End Sub
    
    ''' <summary>
    ''' Document/literal wrapped style puts each parameter inside one wrapper element named after
    ''' the operation. The first argument becomes the SOAPAction header the server dispatches on.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/EchoString", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function EchoString(ByVal strval As String) As <System.Xml.Serialization.XmlElementAttribute("MyTime", DataType:="time")> Date
        ' Invoke serializes the array in parameter order, sends the request and returns the
        ' response values, with the return value at index 0. A SOAP fault surfaces as an exception
        ' rather than as a value.
        Dim results() As Object = Me.Invoke("EchoString", New Object() {strval})
        ' The return element is typed as xs:time, so only a time of day comes over the wire. The
        ' date part of the returned Date is therefore not supplied by the service.
        Return CType(results(0),Date)
    End Function
    
    ''' <summary>
    ''' BeginInvoke returns at once. The callback fires when the response arrives, and asyncState is
    ''' handed back through the IAsyncResult to tell concurrent calls apart.
    ''' </summary>
    Public Function BeginEchoString(ByVal strval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("EchoString", New Object() {strval}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Pass the same IAsyncResult that BeginEchoString returned. EndInvoke blocks if the call has
    ''' not finished and rethrows any fault raised during it.
    ''' </summary>
    Public Function EndEchoString(ByVal asyncResult As System.IAsyncResult) As Date
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Date)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetWaterSources", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetWaterSources() As String
        ' New Object(-1) {} is a zero-length array (upper bound -1), because this operation takes
        ' no parameters.
        Dim results() As Object = Me.Invoke("GetWaterSources", New Object(-1) {})
        Return CType(results(0),String)
    End Function
    
    Public Function BeginGetWaterSources(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetWaterSources", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndGetWaterSources(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetImageFile", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetImageFile(ByVal waterSourceId As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
        ' The byte array is sent as base64 text in the response and decoded back into bytes before
        ' the cast.
        Dim results() As Object = Me.Invoke("GetImageFile", New Object() {waterSourceId})
        Return CType(results(0),Byte())
    End Function
    
    ''' <summary>
    ''' The argument array must list values in the same order as the synchronous overload, since the
    ''' serializer matches them by position.
    ''' </summary>
    Public Function BeginGetImageFile(ByVal waterSourceId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetImageFile", New Object() {waterSourceId}, callback, asyncState)
    End Function
    
    Public Function EndGetImageFile(ByVal asyncResult As System.IAsyncResult) As Byte()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Byte())
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetImageNotes", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetImageNotes(ByVal sampleId As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
        ' Mirrors GetImageFile, but the lookup key is a sample id rather than a water source id.
        Dim results() As Object = Me.Invoke("GetImageNotes", New Object() {sampleId})
        Return CType(results(0),Byte())
    End Function
    
    Public Function BeginGetImageNotes(ByVal sampleId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetImageNotes", New Object() {sampleId}, callback, asyncState)
    End Function
    
    Public Function EndGetImageNotes(ByVal asyncResult As System.IAsyncResult) As Byte()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Byte())
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/UpdateImageNotes", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function UpdateImageNotes(ByVal sampleId As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal imageNotes() As Byte) As Boolean
        ' The order sampleId then imageNotes must match the method signature, because Invoke maps
        ' the array to parameters by position.
        Dim results() As Object = Me.Invoke("UpdateImageNotes", New Object() {sampleId, imageNotes})
        Return CType(results(0),Boolean)
    End Function
    
    ''' <summary>
    ''' The bytes are encoded only when the request is actually serialized. Changing the array
    ''' before that point can change what is sent.
    ''' </summary>
    Public Function BeginUpdateImageNotes(ByVal sampleId As Integer, ByVal imageNotes() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateImageNotes", New Object() {sampleId, imageNotes}, callback, asyncState)
    End Function
    
    Public Function EndUpdateImageNotes(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Boolean)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/Login", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function Login(ByVal username As String, ByVal password As String) As Boolean
        ' The credentials travel as two string elements in the SOAP body, username first. Whether
        ' they are encrypted depends solely on the scheme of Url.
        Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
        ' The service decides success. A False result is not an exception, so callers must check
        ' it.
        Return CType(results(0),Boolean)
    End Function
    
    Public Function BeginLogin(ByVal username As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Login", New Object() {username, password}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' EndLogin must be paired with the IAsyncResult from BeginLogin. Mixing results from different
    ''' operations breaks the deserialization of index 0.
    ''' </summary>
    Public Function EndLogin(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Boolean)
    End Function
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/AddSamples", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function AddSamples(ByVal sampleXML As String) As Boolean
        ' sampleXML is serialized as a plain string, so its markup is escaped as text and not
        ' embedded as XML elements. The server must parse it itself.
        Dim results() As Object = Me.Invoke("AddSamples", New Object() {sampleXML})
        Return CType(results(0),Boolean)
    End Function
    
    Public Function BeginAddSamples(ByVal sampleXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddSamples", New Object() {sampleXML}, callback, asyncState)
    End Function
    
    ''' <summary>
    ''' Like the other End methods, this blocks until AddSamples completes and returns the service's
    ''' Boolean success flag.
    ''' </summary>
    Public Function EndAddSamples(ByVal asyncResult As System.IAsyncResult) As Boolean
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),Boolean)
    End Function
End Class
