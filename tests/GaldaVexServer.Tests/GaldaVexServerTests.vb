Imports System.Xml
Imports GaldaVex.BusinessObjects
Imports GaldaVex.WebServices
Imports Xunit

' Business objects (014) and MB_WS (025) against the GaldaVex database; GetWaterSources needs the
' web host (it maps watersources.xml), so it and GetImageFile are called over SOAP there.
Public Class GaldaVexServerTests

    Private Shared Function Unique(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    Private Shared Function AddWaterSource(ByVal image As Byte()) As WaterSource
        Dim ws As New WaterSource
        ws.Name = Unique("ws")
        ws.Location = "North field"
        ws.Latitude = "45.1"
        ws.Longitude = "-93.2"
        ws.ImageName = "pond.png"
        ws.ImageFile = image
        Assert.True(ws.Save())
        Return ws
    End Function

    Private Shared Function SampleXml(ByVal wsId As Integer, ByVal notes As String) As String
        Return "<Samples><Sample Id=""-1""><WaterSourceId>" & wsId & "</WaterSourceId><SampleDate>4/1/2005</SampleDate>" & _
            "<Temperature>9.5</Temperature><pH>6.8</pH><Ammonia>0.2</Ammonia><Nitrate>20</Nitrate><Nitrite>0.4</Nitrite>" & _
            "<Notes>" & notes & "</Notes></Sample></Samples>"
    End Function

    ' A SOAP call over HTTP to MB_WS.asmx on the web host, as the clients' proxies send it; gives
    ' the result element. (A SoapHttpClientProtocol proxy is not used: on Mono it
    ' empties appSettings inside xunit's test AppDomain.)
    Private Shared Function Soap(ByVal method As String, ByVal args As String) As XmlNode
        Const ns As String = "http://tempuri.org/MobileBiolgist/WebServices/MB_WS"
        Dim client As New System.Net.WebClient
        client.Headers.Add("Content-Type", "text/xml; charset=utf-8")
        client.Headers.Add("SOAPAction", """" & ns & "/" & method & """")
        Dim doc As New XmlDocument
        doc.LoadXml(client.UploadString("http://localhost/MB_WebServices/MB_WS.asmx", _
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><" & method & _
            " xmlns=""" & ns & """>" & args & "</" & method & "></soap:Body></soap:Envelope>"))
        Dim nsm As New XmlNamespaceManager(doc.NameTable)
        nsm.AddNamespace("m", ns)
        Return doc.SelectSingleNode("//m:" & method & "Result", nsm)
    End Function

    Private Shared Function ServerWaterSource(ByVal id As Integer) As XmlNode
        Dim doc As New XmlDocument
        doc.LoadXml(Soap("GetWaterSources", "").InnerText)
        Return doc.DocumentElement.SelectSingleNode("WaterSource[@Id='" & id & "']")
    End Function

    <Fact>
    Public Sub RegisteredUserLogsInWithDefaultRoleAndWrongPasswordFails()
        ' as login.aspx registers a user
        Dim user As New MBUser
        Dim name As String = Unique("u")
        Assert.False(user.NameIsTaken(name))
        user.Username = name
        user.FirstName = "Ann"
        user.LastName = "Lee"
        user.Password = "pw1"
        user.RoleId = New MBRole().GetRoleIdByName("DEFAULT")
        Assert.True(user.Save())
        Assert.True(user.NameIsTaken(name))

        Dim service As New MB_WS
        Assert.True(service.Login(name, "pw1"))
        Assert.False(service.Login(name, "wrong"))
        Dim loaded As New MBUser(New MBUser().Login(name, "pw1"))
        Assert.Equal("DEFAULT", loaded.RoleName)
        Assert.Equal("Ann Lee", loaded.Name)
    End Sub

    <Fact>
    Public Sub WaterSourceWithImageComesBackFromTheService()
        Dim image As Byte() = {&H89, &H50, &H4E, &H47, 1, 2, 3}
        Dim ws As WaterSource = AddWaterSource(image)

        Dim node As XmlNode = ServerWaterSource(ws.Id)
        Assert.Equal(ws.Name, node.SelectSingleNode("Name").InnerText)
        Assert.Equal("pond.png", node.SelectSingleNode("ImageName").InnerText)
        Dim file As String = Soap("GetImageFile", "<waterSourceId>" & ws.Id & "</waterSourceId>").InnerText
        Assert.Equal(image, Convert.FromBase64String(file))
    End Sub

    <Fact>
    Public Sub AddSampleAndAddAllSamplesAreListedByGetWaterSources()
        Dim ws As WaterSource = AddWaterSource(Nothing)
        Dim service As New MB_WS
        Dim id As Integer = service.AddSample(SampleXml(ws.Id, "one"))
        Assert.True(id > 0)
        Assert.True(service.AddAllSamples(SampleXml(ws.Id, "two")))

        Dim samples As XmlNodeList = ServerWaterSource(ws.Id).SelectNodes("Sample")
        Assert.Equal(2, samples.Count)
        Assert.Equal(CStr(id), samples(0).Attributes("Id").Value)
        Assert.Equal("4/1/2005", samples(0).SelectSingleNode("SampleDate").InnerText)
        Assert.Equal("20", samples(0).SelectSingleNode("Nitrate").InnerText)
        Assert.Equal("two", samples(1).SelectSingleNode("Notes").InnerText)
    End Sub

    <Fact>
    Public Sub ImageNotesRoundTrip()
        Dim ws As WaterSource = AddWaterSource(Nothing)
        Dim service As New MB_WS
        Dim id As Integer = service.AddSample(SampleXml(ws.Id, "ink"))
        Dim notes As Byte() = {0, 1, 2, 250}
        Assert.True(service.UpdateImageNotes(id, notes))
        Assert.Equal(notes, service.GetImageNotes(id))
        Assert.Equal("ink", New Sample(id).Notes)
    End Sub

    <Fact>
    Public Sub RoleAddEditDelete()
        ' as edit_role.aspx adds, edits and deletes a role
        Dim role As New MBRole
        role.Name = Unique("r")
        role.Description = "first"
        Assert.True(role.Save())
        Assert.True(role.NameIsTaken(role.Name))

        Dim edited As New MBRole(role.Id)
        edited.Description = "second"
        Assert.True(edited.Save())
        Assert.Equal("second", New MBRole(role.Id).Description)

        Assert.True(New MBRole(role.Id).Delete())
        Assert.False(role.NameIsTaken(role.Name))
    End Sub

End Class
