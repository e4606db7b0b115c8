Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports GaldaVex.Tablet.BusinessObjects
Imports Microsoft.Ink
Imports Xunit

' Runs the Tablet client's business objects against its MariaDB database and the GaldaVex
' service (web.sh); the server's rows are made directly in the GaldaVex database.
Public Class TabletTests

    ''' <summary>
    ''' Connection to the server's GaldaVex database, where tests create the rows the service will
    ''' serve.
    ''' </summary>
    Private Const ServerConn As String = "Server=127.0.0.1;Port=3306;Database=GaldaVex;User ID=app;Password=app"

    ''' <summary>
    ''' Sends the insert and SELECT LAST_INSERT_ID() as one batch, and takes the first cell of the
    ''' first table as the id. Callers insert exactly one row into a table with an auto-increment
    ''' key.
    ''' </summary>
    Private Shared Function ServerInsert(ByVal sql As String, ByVal ParamArray p() As SqlParameter) As Integer
        Return CInt(SqlHelper.ExecuteDataset(ServerConn, CommandType.Text, sql & "; SELECT LAST_INSERT_ID()", p).Tables(0).Rows(0)(0))
    End Function

    <Fact>
    Public Sub LoginRemoteThenLocalStoresOnlyAHash()
        Dim name As String = "tab" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The password is written in plain form directly, and the remote login must accept it.
        ServerInsert("INSERT INTO MBUser (Username, Password) VALUES (@u, 'pw1')", New SqlParameter("@u", name))
        Dim u As New Util
        Assert.True(u.Login(name, "pw1"))
        Assert.False(u.Login(name, "nope"))
        ' Saves the credentials to the local Security table; a local login depends on this call.
        u.SaveSecurityData(name, "pw1")
        ' Reads the stored Pwd directly, to check that the plain password is not what was saved.
        Dim stored As String = SqlHelper.ExecuteDataset(u.GetStrConn, CommandType.Text, "SELECT Pwd FROM Security WHERE Username=@u", New SqlParameter("@u", name)).Tables(0).Rows(0)(0)
        Assert.NotEqual("pw1", stored)
        ' Local login now works with the saved password and fails with any other.
        Assert.True(u.LoginLocal(name, "pw1"))
        Assert.False(u.LoginLocal(name, "nope"))
    End Sub

    <Fact>
    Public Sub DownloadStoresSourcesImagesAndNotes()
        ' These bytes go into the server's ImageFile column, and the local copy must hold them
        ' unchanged.
        Dim image() As Byte = Convert.FromBase64String("R0lGODlhAQABAIAAAP///wAAACH5BAEAAAAALAAAAAABAAEAAAICRAEAOw==")
        ' An empty Ink saved as GIF gives the ink-notes bytes stored in the sample's ImageNotes.
        Dim notes() As Byte = New Ink().Save(PersistenceFormat.Gif, CompressionMode.Default)
        Dim wsId As Integer = ServerInsert("INSERT INTO WaterSource (Name, Location, ImageName, ImageFile) VALUES ('Creek', 'North', 'creek.gif', @f)", New SqlParameter("@f", image))
        ' The sample belongs to the source created just before, and its id is later used to find
        ' its node.
        Dim sId As Integer = ServerInsert("INSERT INTO Sample (WaterSourceId, SampleDate, pH, Notes, ImageNotes) VALUES (@w, '1/2/2024', 6.8, 'clear', @n)", New SqlParameter("@w", wsId), New SqlParameter("@n", notes))

        Dim source As New WaterSource
        Dim doc As New XmlDocument
        ' Loads the service's full XML of water sources; the XPath finds the sample by both its
        ' source's Id and its own Id attributes.
        doc.LoadXml(source.GetRemoteWaterSourceXML())
        Dim sampleNode As XmlNode = doc.SelectSingleNode("//WaterSource[@Id='" & wsId & "']/Sample[@Id='" & sId & "']")
        Assert.Equal("clear", sampleNode.SelectSingleNode("Notes").InnerText)
        ' Builds the local sample from the XML text fields, and fetches the binary ink notes in a
        ' separate call.
        Dim s As New Sample
        s.Id = sId
        s.WaterSourceId = wsId
        s.SampleDate = sampleNode.SelectSingleNode("SampleDate").InnerText
        s.pH = sampleNode.SelectSingleNode("pH").InnerText
        s.ImageNotes = s.GetRemoteImageNotes(sId)
        source.Id = wsId
        source.Name = "Creek"
        source.ImageName = "creek.gif"
        ' The sample is attached to the source so that the single Insert below stores both.
        source.Samples = New ArrayList From {s}
        ' Fetches the image bytes separately; the XML only gave the text fields.
        source.ImageFile = source.GetRemoteImageFile(wsId)
        Dim u As New Util
        ' Empties the local database so the insert does not run into rows with the same ids from
        ' earlier tests.
        u.CleanDatabase()
        Assert.True(source.Insert())

        Dim local As New WaterSource(wsId)
        ' The image and ink bytes must come back exactly as stored on the server.
        Assert.Equal(image, local.ImageFile)
        Assert.Equal(notes, CType(local.Samples(0), Sample).ImageNotes)
        ' The server's 6.8 reads back locally as the string "6.8".
        Assert.Equal("6.8", CType(local.Samples(0), Sample).pH)
    End Sub

    <Fact>
    Public Sub DownloadFormOutOfReachOffersNoSave()
        ' The service's address, as the client reads it once a proxy is made (see the
        ' .vbproj), pointed where nothing answers.
        Dim proxy As New Global.Server.MB_WS()
        ' ConfigurationSettings.AppSettings is read-only; setting the NonPublic IsReadOnly
        ' property of NameObjectCollectionBase to False allows the URL entry to be changed for
        ' this test.
        Dim settings As NameValueCollection = ConfigurationSettings.AppSettings
        GetType(NameObjectCollectionBase).GetProperty("IsReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(settings, False)
        ' The original URL is kept so the Finally block can restore it for the tests that follow.
        Dim url As String = settings("URL")
        settings("URL") = "http://127.0.0.1:9/MB_WebServices/MB_WS.asmx"
        Try
            Dim form As New GaldaVex.Tablet.WinForms.frmDownload(New Form)
            ' Runs the load handler directly; it must show at least one message.
            Assert.NotEmpty(Click(form, "frmListLocations_Load"))
            ' Without a reachable service, Save stays disabled.
            Assert.False(Ctl(form, "cmdSave").Enabled)
        Finally
            settings("URL") = url
        End Try
    End Sub

    <Fact>
    Public Sub UploadFormWithNoNewSamplesBringsTheServersData()
        Dim wsId As Integer = ServerInsert("INSERT INTO WaterSource (Name) VALUES ('Lake')")
        Dim sId As Integer = ServerInsert("INSERT INTO Sample (WaterSourceId, SampleDate, Notes) VALUES (@w, '5/6/2024', 'reeds')", New SqlParameter("@w", wsId))
        ' With an empty local database there are no new samples, so the upload only brings back
        ' the server's data.
        Call New Util().CleanDatabase()
        Dim form As New GaldaVex.Tablet.WinForms.frmUpload(New Form)
        form.Show()
        ' The form's message confirms the download step began, and the next line checks that the
        ' new source arrived.
        Assert.Contains("Data was saved. Downloading new data...", Click(form, "cmdUpload_Click"))
        Assert.Equal("Lake", New WaterSource(wsId).Name)
        form.Close()

        ' The sample of a water source that has no image.
        Dim details As New GaldaVex.Tablet.WinForms.frmSampleDetails(New Form, wsId, sId)
        details.Show()
        ' Text notes from the server are shown in the ink edit control.
        Assert.Equal("reeds", Ctl(details, "inkEdNotes").Text)
        details.Close()
    End Sub

    <Fact>
    Public Sub NewSampleUploadsWithItsInkNotesAndTakesTheServersId()
        Dim wsId As Integer = ServerInsert("INSERT INTO WaterSource (Name) VALUES ('Pond')")
        Dim s As New Sample
        ' GetTempId gives a negative id that marks the sample as not yet on the server.
        s.Id = s.GetTempId()
        s.WaterSourceId = wsId
        s.SampleDate = "3/4/2024"
        s.Notes = "ink"
        s.ImageNotes = New Ink().Save(PersistenceFormat.Gif, CompressionMode.Default)
        s.Insert()
        Dim oldId As Integer = s.Id
        Assert.True(oldId < 0)
        ' The new local sample makes CheckForChanges report true.
        Assert.True(New Util().CheckForChanges())

        ' The sample XML is built by hand, with the temporary id as the Id attribute and zeros for
        ' fields left unset.
        Dim xml As String = "<Samples><Sample Id=""" & oldId & """><WaterSourceId>" & wsId & "</WaterSourceId><SampleDate>3/4/2024</SampleDate>" &
            "<Temperature>0</Temperature><pH>0</pH><Ammonia>0</Ammonia><Nitrate>0</Nitrate><Nitrite>0</Nitrite><Notes>ink</Notes></Sample></Samples>"
        ' The server answers with the id it assigned, which must be positive.
        Dim newId As Integer = s.AddSampleToServer(xml)
        Assert.True(newId > 0)
        ' Changes the local row from the temporary id to the server's id; New Sample(newId) finds
        ' it only after this call.
        Assert.True(s.ChangeSampleId(oldId, newId))
        ' Ink notes are sent in a separate call under the server's id.
        Assert.True(s.UpdateRemoteImageNotes(newId, s.ImageNotes))

        Assert.Equal(s.ImageNotes, s.GetRemoteImageNotes(newId))
        Assert.Equal(wsId, New Sample(newId).WaterSourceId)
        ' After the id change, the sample no longer counts among the new samples that
        ' GetNewSamples returns.
        Assert.DoesNotContain(newId, CType(s.GetNewSamples(), ArrayList).Cast(Of Sample).Select(Function(x) x.Id))
    End Sub

End Class
