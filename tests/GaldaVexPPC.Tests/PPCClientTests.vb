Imports System.IO
Imports System.Xml
Imports GaldaVex.PPC.BusinessObjects
Imports GaldaVex.PPC.Setup
Imports Xunit

' The Pocket PC client's business objects as its forms call them: the device database made by the
' GaldaVex setup (001) on the SQL CE stand-in, and the GaldaVex service (025) on the web host.
Public Class PPCClientTests

    Private Const DBConn As String = "Server=127.0.0.1;Port=3306;Database=GaldaVex;User ID=app;Password=app"
    Private Shared ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private Shared ReadOnly SourceId As Integer

    Shared Sub New()
        Directory.CreateDirectory("/Program Files/MB_PPC")
        For Each f As String In New String() {"config.xml", "Samples.xml"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), "/Program Files/MB_PPC/" & f, True)
        Next
        If Not File.Exists("/Program Files/MB_PPC/mb_db.sdf") Then Assert.True(New MB_DB_Util().InitializeDB())
        Call New Util().CleanDatabase()
        ' On the server: a user and a water source with one sample.
        SqlHelper.ExecuteScalar(DBConn, "sp_AddMBUser", "u" & Tag, "", "", "", "pw" & Tag, 1)
        SourceId = CInt(SqlHelper.ExecuteScalar(DBConn, "sp_AddWaterSource", "Pond " & Tag, "Hill", "1.5", "2.5", "", DBNull.Value))
        SqlHelper.ExecuteScalar(DBConn, "sp_AddSample", SourceId, "5/1/2024", 12, 7, 0.5, 1, 0.2, "seed " & Tag, DBNull.Value)
    End Sub

    Private Shared Function NewSample(ByVal notes As String) As Sample
        Dim s As New Sample()
        s.Id = s.GetTempId()
        s.WaterSourceId = SourceId
        s.SampleDate = "6/2/2024"
        s.pH = "7.2"
        s.Notes = notes
        s.Insert()
        Return s
    End Function

    <Fact>
    Public Sub LoginRemoteKeepsCredentialsForLocalLogin()
        Dim u As New Util()
        Assert.True(u.CheckConnection())
        Assert.False(u.Login("u" & Tag, "wrong"))
        Assert.False(u.LoginLocal("u" & Tag, "pw" & Tag))
        Assert.True(u.Login("u" & Tag, "pw" & Tag))
        u.SaveSecurityData("u" & Tag, "pw" & Tag)
        Assert.True(u.LoginLocal("u" & Tag, "pw" & Tag))
        Assert.False(u.LoginLocal("u" & Tag, "wrong"))
    End Sub

    <Fact>
    Public Sub DownloadStoresTheSourcesWithTheirSamples()
        Dim doc As New XmlDocument()
        doc.LoadXml(New WaterSource().GetRemoteWaterSourceXML())
        Call New Util().CleanDatabase()
        For Each n As XmlNode In doc.DocumentElement.SelectNodes("WaterSource")
            Dim ws As New WaterSource()
            ws.Id = CInt(n.Attributes("Id").Value)
            ws.Name = n("Name").InnerText
            ws.Location = n("Location").InnerText
            ws.Latitude = n("Latitude").InnerText
            ws.Longitude = n("Longitude").InnerText
            ws.Samples = New ArrayList()
            For Each sn As XmlNode In n.SelectNodes("Sample")
                Dim s As New Sample()
                s.Id = CInt(sn.Attributes("Id").Value)
                s.WaterSourceId = CInt(sn("WaterSourceId").InnerText)
                s.SampleDate = sn("SampleDate").InnerText
                s.pH = sn("pH").InnerText
                s.Notes = sn("Notes").InnerText
                ws.Samples.Add(s)
            Next
            ws.Insert()
        Next
        Dim stored As New WaterSource(SourceId)
        Assert.Equal("Pond " & Tag, stored.Name)
        Assert.Equal("Hill", stored.Location)
        Assert.Equal("2.5", stored.Longitude)
        Dim smp As Sample = Assert.Single(stored.Samples)
        Assert.Equal("seed " & Tag, smp.Notes)
        Assert.Equal("7.0", smp.pH)
        Assert.Contains(New WaterSource().GetWaterSourceList().ToArray(), Function(w) CType(w, WaterSource).Id = SourceId)
    End Sub

    <Fact>
    Public Sub NewSampleGetsTheNextNegativeId()
        Dim first As Sample = NewSample("first")
        Dim second As Sample = NewSample("second")
        Assert.True(first.Id < 0)
        Assert.Equal(first.Id - 1, second.Id)
        Assert.True(New Util().CheckForChanges())
        first.Delete()
        second.Delete()
    End Sub

    <Fact>
    Public Sub UploadSendsNewSamplesAndTheServerHoldsThem()
        Dim s As Sample = NewSample("upload " & Tag)
        Dim doc As New XmlDocument()
        doc.Load("\Program Files\MB_PPC\Samples.xml")
        For Each ns As Sample In New Sample().GetNewSamples()
            Dim e As XmlElement = doc.CreateElement("Sample")
            e.SetAttribute("Id", CStr(ns.Id))
            For Each pair As String() In New String()() {New String() {"WaterSourceId", CStr(ns.WaterSourceId)}, New String() {"SampleDate", ns.SampleDate}, _
                    New String() {"Temperature", ns.Temperature}, New String() {"pH", ns.pH}, New String() {"Ammonia", ns.Ammonia}, _
                    New String() {"Nitrate", ns.Nitrate}, New String() {"Nitrite", ns.Nitrite}, New String() {"Notes", ns.Notes}}
                e.AppendChild(doc.CreateElement(pair(0))).InnerText = pair(1)
            Next
            doc.DocumentElement.AppendChild(e)
        Next
        Assert.True(s.AddSamplesToServer(doc.InnerXml))
        s.Delete()
        Dim server As New XmlDocument()
        server.LoadXml(New WaterSource().GetRemoteWaterSourceXML())
        Dim sent As XmlNode = server.SelectSingleNode("//WaterSource[@Id='" & SourceId & "']/Sample[Notes='upload " & Tag & "']")
        Assert.NotNull(sent)
        Assert.Equal("7.2", sent("pH").InnerText)
    End Sub

End Class
