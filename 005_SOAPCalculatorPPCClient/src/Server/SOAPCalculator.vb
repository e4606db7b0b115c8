Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SOAPCalculatorServer

    ''' <summary>
    ''' SOAP client for the SOAPCalculator service (029). The form sets Url from config.xml.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SOAPCalculatorSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class SOAPCalculator
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            ' SoapHttpClientProtocol sends every call to Url, so this address is used until a
            ' caller assigns Url before invoking.
            MyBase.New
            Me.Url = "http://localhost/SOAPCalculatorServer/SOAPCalculator.asmx"
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Add", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Add(ByVal intA As Integer, ByVal intB As Integer) As Integer
            ' The name given to Invoke must match this method's own name, because Invoke uses it
            ' to find the SoapDocumentMethod attribute that shapes the wrapped request. The order
            ' in the array must follow intA, intB.
            Dim results() As Object = Me.Invoke("Add", New Object() {intA, intB})
            ' Invoke returns the response's values with the return value first. CType unboxes it
            ' and throws if it is not an Integer.
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Subtract", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Subtract(ByVal intA As Integer, ByVal intB As Integer) As Integer
            ' This is the same round trip as Add. The array order decides which request element
            ' carries each operand.
            Dim results() As Object = Me.Invoke("Subtract", New Object() {intA, intB})
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Multiply", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Multiply(ByVal intA As Integer, ByVal intB As Integer) As Integer
            ' A fault returned by the service comes out of Invoke as a SoapException. A failed
            ' connection comes out as a WebException.
            Dim results() As Object = Me.Invoke("Multiply", New Object() {intA, intB})
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Divide", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Divide(ByVal intA As Integer, ByVal intB As Integer) As Integer
            ' Invoke blocks the calling thread until the response arrives or Timeout runs out.
            Dim results() As Object = Me.Invoke("Divide", New Object() {intA, intB})
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LengthyCalculation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LengthyCalculation(ByVal intA As Integer, ByVal intB As Integer) As Integer
            ' This form blocks like the others. BeginLengthyCalculation and EndLengthyCalculation
            ' send the same operation without blocking the caller.
            Dim results() As Object = Me.Invoke("LengthyCalculation", New Object() {intA, intB})
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        Public Function BeginLengthyCalculation(ByVal intA As Integer, ByVal intB As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke builds the same message from the LengthyCalculation method's attribute
            ' and returns at once. The callback runs when the response arrives, and asyncState
            ' comes back through the IAsyncResult.
            Return Me.BeginInvoke("LengthyCalculation", New Object() {intA, intB}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndLengthyCalculation(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Pass the IAsyncResult that BeginLengthyCalculation returned. EndInvoke waits if the
            ' response has not arrived and rethrows any fault or transport error from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
    End Class

End Namespace
