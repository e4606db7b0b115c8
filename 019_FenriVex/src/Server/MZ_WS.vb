' SOAP client proxy built on SoapHttpClientProtocol, exposing two service operations, each in a
' synchronous form and an asynchronous Begin/End form. Each call packs its argument into an object
' array, lets the base class serialise the request and parse the response, and casts the first
' result element to the declared return type. The constructor sets a default endpoint, which
' callers replace by assigning Url, as MZ_Util does with the URL from its config file.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Server

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MZ_WSSoap", [Namespace]:="http://tempuri.org//MZ_WS")>  _
    Public Class MZ_WS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Default endpoint, used only if the caller does not assign Url before invoking.
            Me.Url = "http://localhost/MZ_WebServices/MZ_WS.asmx"
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//MZ_WS/EchoString", RequestNamespace:="http://tempuri.org//MZ_WS", ResponseNamespace:="http://tempuri.org//MZ_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EchoString(ByVal strval As String) As <System.Xml.Serialization.XmlElementAttribute("MyTime", DataType:="time")> Date
            ' The response element is MyTime, serialised as an XML time value and returned as a
            ' Date; the sent string itself is not returned.
            Dim results() As Object = Me.Invoke("EchoString", New Object() {strval})
            Return CType(results(0),Date)
        End Function

        '''<remarks/>
        Public Function BeginEchoString(ByVal strval As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking; callback runs on completion, and
            ' EndEchoString must receive the returned IAsyncResult to get the value.
            Return Me.BeginInvoke("EchoString", New Object() {strval}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndEchoString(ByVal asyncResult As System.IAsyncResult) As Date
            ' EndInvoke rethrows any failure of the asynchronous call here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Date)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org//MZ_WS/AddProspects", RequestNamespace:="http://tempuri.org//MZ_WS", ResponseNamespace:="http://tempuri.org//MZ_WS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddProspects(ByVal prospectXML As String) As Boolean
            ' Sends the whole prospects XML document as one string argument; the service's Boolean
            ' answer decides whether MZ_Util clears its local table.
            Dim results() As Object = Me.Invoke("AddProspects", New Object() {prospectXML})
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Function BeginAddProspects(ByVal prospectXML As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of AddProspects; its result is read with EndAddProspects.
            Return Me.BeginInvoke("AddProspects", New Object() {prospectXML}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndAddProspects(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Failures of the asynchronous request surface here as exceptions.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
    End Class

End Namespace
