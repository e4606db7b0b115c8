Imports System.Web.Services.Protocols
Imports SOAPCalculatorPPCClient.SOAPCalculatorServer
Imports Xunit

Public Class CalculatorTests

    <Fact>
    Public Sub ProxyCallsEachOperationOfTheService()
        Dim sc As New SOAPCalculator
        Assert.Equal(12, sc.Add(7, 5))
        Assert.Equal(2, sc.Subtract(7, 5))
        Assert.Equal(35, sc.Multiply(7, 5))
        ' The service rounds the quotient to even at midpoints.
        Assert.Equal(4, sc.Divide(7, 2))
    End Sub

    <Fact>
    Public Sub DivideByZeroComesBackAsSoapFault()
        Dim sc As New SOAPCalculator
        Dim ex = Assert.Throws(Of SoapException)(Function() sc.Divide(7, 0))
        Assert.Contains("OverflowException", ex.Message)
    End Sub

    <Fact>
    Public Sub AsynchronousLengthyCalculationReturnsItsResult()
        Dim sc As New SOAPCalculator
        Dim ar As IAsyncResult = sc.BeginLengthyCalculation(2, 3, Nothing, Nothing)
        Assert.False(ar.IsCompleted)
        Assert.Equal(10, sc.EndLengthyCalculation(ar))
    End Sub
End Class
