Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports GaldaVex.BusinessObjects
Imports System.Xml
Imports System.Data.SqlClient
Imports System.DBNull

<WebService(Namespace:="http://tempuri.org/MobileBiolgist/WebServices/MB_WS")> _
Public Class MB_WS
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

    ''' <summary>
    ''' Just added this temporarily to make sure the client can connect to the URL and navigate through all three pages (so they no longer have to use logon.aspx)
    ''' </summary>
    <WebMethod()> _
    Public Function EchoString(ByVal strval As String) As <Serialization.XmlElement("MyTime", DataType:="time")> DateTime

        Return DateTime.Now 'this is just something silly

    End Function

    ''' <summary>
    ''' Get the current list of water sources.
    ''' </summary>
    ''' <returns>XML string of the current list of water sources.</returns>
    <WebMethod()> _
    Public Function GetWaterSources() As String

        Dim item As XmlNode
        Dim objParentNode, objSampleNode, objNewNode As XmlNode
        Dim objXMLattrib As XmlAttribute
        Dim xmlDoc As XmlDocument
        Dim waterSource As New WaterSource
        Dim waterSourceList As ArrayList = waterSource.GetWaterSourceList()
        xmlDoc = New XmlDocument
        Dim dataFileName As String = Server.MapPath("/MB_WebServices/watersources.xml")
        xmlDoc.Load(dataFileName)
        objParentNode = xmlDoc.DocumentElement
        Dim samples As ArrayList
        Dim sample As Sample

        For Each waterSource In waterSourceList

            objNewNode = xmlDoc.CreateElement("WaterSource")
            objXMLattrib = xmlDoc.CreateAttribute("Id")
            objXMLattrib.Value = waterSource.Id
            objNewNode.Attributes.Append(objXMLattrib)
            objNewNode = objParentNode.AppendChild(objNewNode)
            AddElement(xmlDoc, objNewNode, item, "Name", waterSource.Name)
            AddElement(xmlDoc, objNewNode, item, "Location", waterSource.Location)
            AddElement(xmlDoc, objNewNode, item, "Latitude", waterSource.Latitude)
            AddElement(xmlDoc, objNewNode, item, "Longitude", waterSource.Longitude)
            AddElement(xmlDoc, objNewNode, item, "ImageName", waterSource.ImageName)

            'add samples after water source
            samples = waterSource.Samples
            For Each sample In samples
                objSampleNode = xmlDoc.CreateElement("Sample")
                objXMLattrib = xmlDoc.CreateAttribute("Id")
                objXMLattrib.Value = sample.Id
                objSampleNode.Attributes.Append(objXMLattrib)
                objSampleNode = objNewNode.AppendChild(objSampleNode)
                AddElement(xmlDoc, objSampleNode, item, "WaterSourceId", sample.WaterSourceId)
                AddElement(xmlDoc, objSampleNode, item, "SampleDate", sample.SampleDate)
                AddElement(xmlDoc, objSampleNode, item, "Temperature", sample.Temperature)
                AddElement(xmlDoc, objSampleNode, item, "pH", sample.pH)
                AddElement(xmlDoc, objSampleNode, item, "Ammonia", sample.Ammonia)
                AddElement(xmlDoc, objSampleNode, item, "Nitrate", sample.Nitrate)
                AddElement(xmlDoc, objSampleNode, item, "Nitrite", sample.Nitrite)
                AddElement(xmlDoc, objSampleNode, item, "Notes", sample.Notes)
            Next
        Next

        Return xmlDoc.InnerXml

    End Function

    ''' <summary>
    ''' Retrieve the binary image file with the Id
    ''' </summary>
    ''' <param name="waterSourceId">Primary key used to retrieve the image</param>
    ''' <returns>binary array representation of the image</returns>
    <WebMethod()> _
    Public Function GetImageFile(ByVal waterSourceId As Integer) As Byte()

        Dim waterSource As New WaterSource(waterSourceId)
        Return waterSource.ImageFile

    End Function

    ''' <summary>
    ''' Retrieve the image notes data using the image id (which is the same as the sampleId)
    ''' </summary>
    ''' <returns>binary array of the image notes</returns>
    <WebMethod()> _
    Public Function GetImageNotes(ByVal sampleId As Integer) As Byte()

        Dim sample As New Sample(sampleId)
        Return sample.ImageNotes

    End Function

    ''' <summary>
    ''' Updates the image notes binary with the sampleId
    ''' </summary>
    ''' <param name="sampleId">primary key</param>
    ''' <param name="imageNotes">Binary representation (or array) of the image notes</param>
    ''' <returns>True if successful, False if not</returns>
    <WebMethod()> _
    Public Function UpdateImageNotes(ByVal sampleId As Integer, ByVal imageNotes As Byte()) As Boolean

        Dim sample As New Sample(sampleId)
        sample.ImageNotes = imageNotes
        Return sample.Save()

    End Function

    ''' <summary>
    ''' Does what a login would normally do.
    ''' </summary>
    ''' <param name="username">user's username</param>
    ''' <param name="password">user's password</param>
    ''' <returns>True if successful, false if not</returns>
    <WebMethod()> _
    Public Function Login(ByVal username As String, ByVal password As String) As Boolean

        Dim user As New MBUser
        Dim userOk As Integer

        userOk = user.Login(username, password)
        If userOk = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Adds a sample to the database using the sampleXML
    ''' </summary>
    ''' <param name="sampleXML">XML version of the sample</param>
    ''' <returns>System generated Id of the last sample processed</returns>
    <WebMethod()> _
    Public Function AddSample(ByVal sampleXML As String) As Integer

        Dim xmlDoc As New XmlDocument
        xmlDoc.LoadXml(sampleXML)
        Dim item As XmlNode
        Dim nodes As XmlNodeList = xmlDoc.DocumentElement.SelectNodes("Sample")
        ' With no sample in the document, the Id returned is 0.
        Dim sample As New Sample

        For Each item In nodes

            sample = New Sample
            sample.Id = 0
            sample.WaterSourceId = item.SelectSingleNode("WaterSourceId").InnerText
            sample.SampleDate = item.SelectSingleNode("SampleDate").InnerText
            sample.Temperature = item.SelectSingleNode("Temperature").InnerText
            sample.pH = item.SelectSingleNode("pH").InnerText
            sample.Ammonia = item.SelectSingleNode("Ammonia").InnerText
            sample.Nitrate = item.SelectSingleNode("Nitrate").InnerText
            sample.Nitrite = item.SelectSingleNode("Nitrite").InnerText
            sample.Notes = item.SelectSingleNode("Notes").InnerText
            sample.Save()
        Next

        Return sample.Id

    End Function

    ''' <summary>
    ''' Adds all the samples from the sampleXML if possible.
    ''' </summary>
    ''' <param name="sampleXML">XML string version of the sample</param>
    ''' <returns>True.  This function is really not used and should be refactored to add all the supplied samples for one water source.</returns>
    <WebMethod()> _
    Public Function AddAllSamples(ByVal sampleXML As String) As Boolean

        Dim xmlDoc As New XmlDocument
        xmlDoc.LoadXml(sampleXML)
        Dim item As XmlNode
        Dim nodes As XmlNodeList = xmlDoc.DocumentElement.SelectNodes("Sample")
        Dim sample As Sample

        For Each item In nodes

            sample = New Sample
            sample.Id = 0
            sample.WaterSourceId = item.SelectSingleNode("WaterSourceId").InnerText
            sample.SampleDate = item.SelectSingleNode("SampleDate").InnerText
            sample.Temperature = item.SelectSingleNode("Temperature").InnerText
            sample.pH = item.SelectSingleNode("pH").InnerText
            sample.Ammonia = item.SelectSingleNode("Ammonia").InnerText
            sample.Nitrate = item.SelectSingleNode("Nitrate").InnerText
            sample.Nitrite = item.SelectSingleNode("Nitrite").InnerText
            sample.Notes = item.SelectSingleNode("Notes").InnerText
            sample.Save()
        Next

        Return True

    End Function

    ''' <summary>
    ''' Helper function
    ''' </summary>
    Private Function AddElement(ByRef objXMLDoc As XmlDocument, ByRef objParentNode As XmlNode, ByRef objNewNode As XmlNode, ByVal strName As String, ByVal strValue As String)
        objNewNode = objXMLDoc.CreateElement(strName)
        objNewNode = objParentNode.AppendChild(objNewNode)
        objNewNode.AppendChild(objXMLDoc.CreateTextNode(strValue))

    End Function

End Class
