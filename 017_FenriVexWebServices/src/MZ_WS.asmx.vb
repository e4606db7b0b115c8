Imports System.Web.Services
Imports FenriVex.BusinessObjects
Imports System.Xml

<WebService(Namespace:="http://tempuri.org//MZ_WS")> _
Public Class MZ_WS
    Inherits System.Web.Services.WebService

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call
    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    <WebMethod()> _
    Public Function EchoString(ByVal strval As String) As <Serialization.XmlElement("MyTime", DataType:="time")> DateTime
        Return Date.Now
    End Function

    ''' <summary>
    ''' Pass in a message in xml format and add the prospects to the db returning true if there were no errors
    ''' </summary>
    ''' <param name="prospectXML">xml message with the prospects to create and add</param>
    ''' <returns>return true if there were no errors</returns>
    <WebMethod()> _
    Public Function AddProspects(ByVal prospectXML As String) As Boolean
        Dim objXMLDoc As New XmlDocument
        objXMLDoc.XmlResolver = Nothing
        objXMLDoc.LoadXml(prospectXML)

        Dim xmlProspects As XmlNodeList
        xmlProspects = objXMLDoc.DocumentElement.SelectNodes("Prospect")

        ' An element left out reads as Nothing (a number as 0, DataComplete as False).
        For Each xmlProspect As XmlNode In xmlProspects
            Dim objProspect As New Prospect
            objProspect.Id = 0
            objProspect.AccountNumber = xmlProspect.SelectSingleNode("AccountNumber")?.InnerText
            objProspect.Address = xmlProspect.SelectSingleNode("Address")?.InnerText
            objProspect.Apartment = xmlProspect.SelectSingleNode("Apartment")?.InnerText
            objProspect.City = xmlProspect.SelectSingleNode("City")?.InnerText
            objProspect.Country = xmlProspect.SelectSingleNode("Country")?.InnerText
            objProspect.CreditCard = xmlProspect.SelectSingleNode("CreditCard")?.InnerText
            objProspect.DataComplete = CBool(xmlProspect.SelectSingleNode("DataComplete")?.InnerText)
            objProspect.DaytimePhone = xmlProspect.SelectSingleNode("DaytimePhone")?.InnerText
            objProspect.EmailAddress = xmlProspect.SelectSingleNode("EmailAddress")?.InnerText
            objProspect.ExpDateMonth = CInt(xmlProspect.SelectSingleNode("ExpDateMonth")?.InnerText)
            objProspect.ExpDateYear = CInt(xmlProspect.SelectSingleNode("ExpDateYear")?.InnerText)
            objProspect.FirstName = xmlProspect.SelectSingleNode("FirstName")?.InnerText
            objProspect.GiftAmount = xmlProspect.SelectSingleNode("GiftAmount")?.InnerText
            objProspect.LastName = xmlProspect.SelectSingleNode("LastName")?.InnerText
            objProspect.LastUpdateDate = xmlProspect.SelectSingleNode("LastUpdateDate")?.InnerText
            objProspect.MiddleInitial = xmlProspect.SelectSingleNode("MiddleInitial")?.InnerText
            objProspect.State = xmlProspect.SelectSingleNode("State")?.InnerText
            objProspect.Zip = xmlProspect.SelectSingleNode("Zip")?.InnerText
            'Save to database here
            objProspect.Save()
        Next

        Return True
    End Function

End Class
