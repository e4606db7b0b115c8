' Client-side SOAP proxy for a remote web service that exchanges water-source, sample, image and
' login data with the tablet program. Every operation is exposed three ways. The blocking method
' calls Invoke. The Begin method starts the same request through BeginInvoke and returns an
' IAsyncResult. The End method takes that result from the matching Begin call and finishes it with
' EndInvoke. Each one takes the first element of the returned object array and casts it to the
' declared return type. The only state is the inherited Url and connection settings, set to a
' default in the constructor and used by every call made afterwards.
Option Strict Off
Option Explicit On

Imports GaldaVex.Tablet
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Global.Server
    
    ''' <summary>
    ''' The binding namespace is repeated in every method attribute below as the SOAP action prefix
    ''' and as the request and response element namespace, so all of these strings must change
    ''' together to stay consistent with the service.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="MB_WSSoap", [Namespace]:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MB_WS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Every new instance starts with this default endpoint, so a caller targeting another
            ' server must assign Url after construction and before the first call.
            Me.Url = "http://localhost/MB_WebServices/MB_WS.asmx"
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/EchoString", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EchoString(ByVal strval As String) As <System.Xml.Serialization.XmlElementAttribute("MyTime", DataType:="time")> Date
            ' Invoke matches the name against this method's SOAP attribute and sends the argument
            ' array in parameter order. With the wrapped style the response's single return
            ' element comes back as element zero, here read from an element named MyTime and typed
            ' as xsd:time.
            Dim results() As Object = Me.Invoke("EchoString", New Object() {strval})
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Function BeginEchoString(ByVal strval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once while the request runs in the background; the callback fires on
            ' completion, and asyncState is handed back through the IAsyncResult.
            Return Me.BeginInvoke("EchoString", New Object() {strval}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndEchoString(ByVal asyncResult As System.IAsyncResult) As Date
            ' EndInvoke waits if the request has not yet finished and rethrows any SOAP fault or
            ' transport error, so exceptions surface here rather than in the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetWaterSources", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWaterSources() As String
            ' New Object(-1) {} has an upper bound of -1, which makes an empty argument array for
            ' an operation that takes no parameters.
            Dim results() As Object = Me.Invoke("GetWaterSources", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginGetWaterSources(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The same empty argument array is used for the asynchronous form, so the request body
            ' is identical to the blocking call.
            Return Me.BeginInvoke("GetWaterSources", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetWaterSources(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The water sources arrive as one string; the download form parses it as XML.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetImageFile", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetImageFile(ByVal waterSourceId As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The integer id is the only argument, and the byte array result is decoded from
            ' base64 text in the response because of the base64Binary data type on the return
            ' value.
            Dim results() As Object = Me.Invoke("GetImageFile", New Object() {waterSourceId})
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Function BeginGetImageFile(ByVal waterSourceId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pair with EndGetImageFile using the IAsyncResult returned here.
            Return Me.BeginInvoke("GetImageFile", New Object() {waterSourceId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetImageFile(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The cast yields the decoded bytes; the same base64 mapping applies as in the
            ' blocking call.
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/GetImageNotes", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetImageNotes(ByVal sampleId As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Keyed by sample id rather than water-source id; the notes come back as
            ' base64-decoded bytes, just like the image file.
            Dim results() As Object = Me.Invoke("GetImageNotes", New Object() {sampleId})
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Function BeginGetImageNotes(ByVal sampleId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetImageNotes", New Object() {sampleId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetImageNotes(ByVal asyncResult As System.IAsyncResult) As Byte()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns the notes bytes of the request begun by BeginGetImageNotes.
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/UpdateImageNotes", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateImageNotes(ByVal sampleId As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal imageNotes() As Byte) As Boolean
            ' The sample id and the notes bytes are sent in that order, and the bytes are encoded
            ' as base64 text in the request; the Boolean result is read from the single response
            ' element.
            Dim results() As Object = Me.Invoke("UpdateImageNotes", New Object() {sampleId, imageNotes})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateImageNotes(ByVal sampleId As Integer, ByVal imageNotes() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order must match the blocking call, since both go to the same
            ' UpdateImageNotes operation.
            Return Me.BeginInvoke("UpdateImageNotes", New Object() {sampleId, imageNotes}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateImageNotes(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/Login", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As Boolean
            ' Both strings are sent as elements of the request body; the service's Boolean reply
            ' is returned unchanged.
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginLogin(ByVal username As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The credentials are packed in the same order as in Login.
            Return Me.BeginInvoke("Login", New Object() {username, password}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndLogin(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MobileBiolgist/WebServices/MB_WS/AddSample", RequestNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", ResponseNamespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddSample(ByVal sampleXML As String) As Integer
            ' The sample goes over as a single XML string, escaped as element text by the
            ' serializer, and the service replies with an integer.
            Dim results() As Object = Me.Invoke("AddSample", New Object() {sampleXML})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginAddSample(ByVal sampleXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pair with EndAddSample, which casts element zero of the reply to Integer.
            Return Me.BeginInvoke("AddSample", New Object() {sampleXML}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAddSample(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reads the integer from the completed AddSample request.
            Return CType(results(0),Integer)
        End Function
    End Class
    
End Namespace
