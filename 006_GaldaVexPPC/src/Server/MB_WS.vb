Option Strict Off
Option Explicit On

Imports GaldaVex.PPC
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.Server
    
    ''' <summary>
    ''' Acts as a SOAP client for a remote web service that holds water sources, samples, image
    ''' notes and logins. Each operation has a blocking method and a Begin/End pair. Each blocking
    ''' method passes its operation name and an argument array to the inherited Invoke, which sends
    ''' a document/literal wrapped request to Url. It then casts the first element of the returned
    ''' array to the declared type. Each Begin method passes the same name and arguments to
    ''' BeginInvoke, and the IAsyncResult it returns must go to the matching End method to read the
    ''' reply. The only state is the inherited Url and connection settings, which every call on one
    ''' instance shares.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="MB_WSSoap", [Namespace]:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class MB_WS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Sets the default endpoint. Callers may assign Url after construction to reach another
        ''' server, and each later call uses whatever Url holds when it is made.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://mb-server.example/MB_WebServices/MB_WS.asmx"
        End Sub
        
        ''' <summary>
        ''' The reply element is named MyTime and typed as xsd:time, so the caller gets a time of
        ''' day mapped to Date rather than the string it sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/EchoString", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EchoString(ByVal strval As String) As <System.Xml.Serialization.XmlElementAttribute("MyTime", DataType:="time")> Date
            ' With no ByRef parameters, Invoke returns a one-slot array whose slot 0 is the return
            ' value. A SOAP fault from the server surfaces here as an exception, not as a result.
            Dim results() As Object = Me.Invoke("EchoString", New Object() {strval})
            Return CType(results(0),Date)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the reply arrives, and
        ''' asyncState comes back unchanged through the IAsyncResult.
        ''' </summary>
        Public Function BeginEchoString(ByVal strval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EchoString", New Object() {strval}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needs the IAsyncResult from BeginEchoString. EndInvoke waits for the reply if it is not
        ''' yet in and rethrows any error raised by the call.
        ''' </summary>
        Public Function EndEchoString(ByVal asyncResult As System.IAsyncResult) As Date
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetWaterSources", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWaterSources() As String
            ' New Object(-1) {} is a zero-length array, matching an operation with no parameters.
            Dim results() As Object = Me.Invoke("GetWaterSources", New Object(-1) {})
            ' The reply is one string rather than a typed object, so any structure inside it must
            ' be parsed by the caller.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetWaterSources(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWaterSources", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetWaterSources(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The image travels as base64 text in the SOAP body and is decoded into the byte array, so
        ''' every 3 bytes of image take 4 characters on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetImageFile", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetImageFile(ByVal waterSourceId As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetImageFile", New Object() {waterSourceId})
            Return CType(results(0),Byte())
        End Function
        
        Public Function BeginGetImageFile(ByVal waterSourceId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetImageFile", New Object() {waterSourceId}, callback, asyncState)
        End Function
        
        Public Function EndGetImageFile(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Keyed by sample id, while GetImageFile is keyed by water source id. The notes come back
        ''' decoded from base64 into bytes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetImageNotes", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetImageNotes(ByVal sampleId As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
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
            ' The order in the argument array must match the declared parameter order, sampleId
            ' first, then imageNotes. The byte array is base64-encoded into the request.
            Dim results() As Object = Me.Invoke("UpdateImageNotes", New Object() {sampleId, imageNotes})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginUpdateImageNotes(ByVal sampleId As Integer, ByVal imageNotes() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateImageNotes", New Object() {sampleId, imageNotes}, callback, asyncState)
        End Function
        
        Public Function EndUpdateImageNotes(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/Login", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As Boolean
            ' Both credentials travel as ordinary elements of the request body. The Boolean is the
            ' whole outcome, and this method stores nothing on the instance.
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
        ''' Returns an Integer from the reply, while AddAllSamples returns only a Boolean for its
        ''' whole input. The meaning of the integer is set by the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/AddSample", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddSample(ByVal sampleXML As String) As Integer
            Dim results() As Object = Me.Invoke("AddSample", New Object() {sampleXML})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginAddSample(ByVal sampleXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddSample", New Object() {sampleXML}, callback, asyncState)
        End Function
        
        Public Function EndAddSample(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/AddAllSamples", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddAllSamples(ByVal sampleXML As String) As Boolean
            ' Takes the same single XML string parameter as AddSample, but the reply is only a
            ' success flag, so callers get no per-sample result.
            Dim results() As Object = Me.Invoke("AddAllSamples", New Object() {sampleXML})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginAddAllSamples(ByVal sampleXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AddAllSamples", New Object() {sampleXML}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Like every End method here, it must be called once for each Begin call to collect the
        ''' result or the exception.
        ''' </summary>
        Public Function EndAddAllSamples(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
    End Class
    
End Namespace
