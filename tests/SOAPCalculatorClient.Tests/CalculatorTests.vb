Imports System.IO
Imports System.Windows.Forms
Imports Xunit

' The calculator form (005) with the SOAP calculator service (029) on the web host.
Public Class CalculatorTests

    Private Shared Function Start() As Form
        Directory.CreateDirectory("/Program Files/SOAPCalculatorPPCClient")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.xml"), "/Program Files/SOAPCalculatorPPCClient/config.xml", True)
        Dim form As New SOAPCalculatorPPCClient.frmCalculator
        form.Show()
        Return form
    End Function

    ' Types a and b into the boxes and clicks the button: the message the form shows, else the result.
    Private Shared Function Calculate(ByVal form As Form, ByVal a As String, ByVal b As String, ByVal button As String) As String
        Ctl(form, "txtA").Text = a
        Ctl(form, "txtB").Text = b
        Dim shown As List(Of String) = Click(form, "btn" & button & "_Click")
        Return If(shown.Count > 0, shown(0), Ctl(form, "lblResult").Text)
    End Function

    <Fact>
    Public Sub EachOperationShowsTheServicesResult()
        Using form As Form = Start()
            Assert.Equal("12", Calculate(form, "7", "5", "Add"))
            Assert.Equal("2", Calculate(form, "7", "5", "Subtract"))
            Assert.Equal("35", Calculate(form, "7", "5", "Multiply"))
            ' The service rounds the quotient to even at midpoints.
            Assert.Equal("4", Calculate(form, "7", "2", "Divide"))
        End Using
    End Sub

    <Theory>
    <InlineData("", "5", "Integer A is required.")>
    <InlineData("7", "x", "Integer B must be an integer value.")>
    <InlineData("7", "0", "OverflowException")>
    Public Sub TheFormSaysWhyThereIsNoResult(ByVal a As String, ByVal b As String, ByVal message As String)
        Using form As Form = Start()
            Assert.Contains(message, Calculate(form, a, b, "Divide"))
        End Using
    End Sub

    <Fact>
    Public Sub AsynchronousLengthyCalculationShowsItsResult()
        Using form As Form = Start()
            Calculate(form, "2", "3", "Async")
            ' The callback enables the button again once it has shown the result (waited for up to a minute).
            For i As Integer = 1 To 1200
                If Ctl(form, "btnAsync").Enabled Then Exit For
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
            Assert.Equal("10", Ctl(form, "lblResult").Text)
        End Using
    End Sub

End Class
