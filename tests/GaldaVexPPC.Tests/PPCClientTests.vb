Imports System.IO
Imports System.Windows.Forms
Imports GaldaVex.PPC.BusinessObjects
Imports GaldaVex.PPC.Setup
Imports GaldaVex.PPC.WinForms
Imports Xunit

' The Pocket PC client's forms and business objects: the device database made by the
' GaldaVex setup (001) on the SQL CE stand-in, and the GaldaVex service (025) on the web host.
Public Class PPCClientTests

    ''' <summary>
    ''' Connection to the server's GaldaVex database; the shared constructor writes this class's
    ''' seed rows through it before any test runs.
    ''' </summary>
    Private Const DBConn As String = "Server=127.0.0.1;Port=3306;Database=GaldaVex;User ID=app;Password=app"
    ''' <summary>
    ''' Eight hex characters from a fresh GUID, added to the user name, password, pond name and seed
    ''' note so that this run's rows can be told apart from rows earlier runs left on the server.
    ''' </summary>
    Private Shared ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Assigned once, in the shared constructor, from the id the server returns for the new water
    ''' source; each test then reads that source locally or adds samples to it by this id.
    ''' </summary>
    Private Shared ReadOnly SourceId As Integer

    ''' <summary>
    ''' Runs once, before the first test uses the class. It puts the client's config files where the
    ''' client reads them, creates the device database only if the file is missing, empties it, and
    ''' then seeds the server. The download and upload tests depend on these server rows.
    ''' </summary>
    Shared Sub New()
        Directory.CreateDirectory("/Program Files/MB_PPC")
        ' Overwrite is True, so every run starts from the build's copies of the two files.
        For Each f As String In New String() {"config.xml", "Samples.xml"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), "/Program Files/MB_PPC/" & f, True)
        Next
        ' InitializeDB runs only when mb_db.sdf is absent, so a database left by an earlier run is
        ' reused and emptied by CleanDatabase on the next line.
        If Not File.Exists("/Program Files/MB_PPC/mb_db.sdf") Then Assert.True(New MB_DB_Util().InitializeDB())
        Call New Util().CleanDatabase()
        ' On the server: a user and a water source with one sample.
        SqlHelper.ExecuteScalar(DBConn, "sp_AddMBUser", "u" & Tag, "", "", "", "pw" & Tag, 1)
        ' The scalar the stored procedure returns is taken as the new water source's id.
        SourceId = CInt(SqlHelper.ExecuteScalar(DBConn, "sp_AddWaterSource", "Pond " & Tag, "Hill", "1.5", "2.5", "", DBNull.Value))
        ' The seed sample's notes carry Tag, so the download test can find it among other samples;
        ' its pH is sent as 7.
        SqlHelper.ExecuteScalar(DBConn, "sp_AddSample", SourceId, "5/1/2024", 12, 7, 0.5, 1, 0.2, "seed " & Tag, DBNull.Value)
    End Sub

    ''' <summary>
    ''' Inserts a local sample with a temporary id from GetTempId on the shared water source.
    ''' Callers delete it afterwards, except the upload test, which expects it to reach the server.
    ''' </summary>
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
        ' The service's EchoString answers with its time of day.
        Dim t As Date = New Server.MB_WS With {.Url = u.GetURL()}.EchoString("")
        ' Only the time-of-day parts are compared, within one minute, so the service's clock must
        ' be close to the test machine's.
        Assert.True(Math.Abs((Date.Now.TimeOfDay - t.TimeOfDay).TotalMinutes) < 1)
        Assert.False(u.Login("u" & Tag, "wrong"))
        ' No credentials are stored on the device before SaveSecurityData, so a local login fails
        ' here even with the right password.
        Assert.False(u.LoginLocal("u" & Tag, "pw" & Tag))
        Assert.True(u.Login("u" & Tag, "pw" & Tag))
        u.SaveSecurityData("u" & Tag, "pw" & Tag)
        Assert.True(u.LoginLocal("u" & Tag, "pw" & Tag))
        Assert.False(u.LoginLocal("u" & Tag, "wrong"))
        ' The device keeps the password only as a hash.
        Dim kept As Object = GaldaVex.PPC.DataAccessObjects.SqlCEHelper.ExecuteDataset(u.GetStrConn(), "SELECT pwd FROM Security WHERE username='u" & Tag & "'").Tables(0).Rows(0)(0)
        Assert.NotEqual("pw" & Tag, kept)
    End Sub

    <Fact>
    Public Sub DownloadStoresTheSourcesWithTheirSamples()
        Dim form As New frmDownload(New Form)
        form.Show()
        ' Click answers the confirmation prompt with OK, so the save goes ahead and the prompt's
        ' text appears among the returned messages.
        Assert.Contains("Are you sure you want to save this data?", Click(form, "cmdSave_Click"))
        Dim stored As New WaterSource(SourceId)
        Assert.Equal("Pond " & Tag, stored.Name)
        Assert.Equal("Hill", stored.Location)
        Assert.Equal("2.5", stored.Longitude)
        ' The seed pH was sent as the number 7; the device's copy holds the string "7.0".
        Assert.Equal("7.0", stored.Samples.Cast(Of Sample).Single(Function(x) x.Notes = "seed " & Tag).pH)
        Assert.Contains(New WaterSource().GetWaterSourceList().ToArray(), Function(w) CType(w, WaterSource).Id = SourceId)

        ' With the service out of reach, the list stays empty and Download is not offered, so the
        ' local data stays.
        Dim config As String = File.ReadAllText("/Program Files/MB_PPC/config.xml")
        ' Points the service address in config.xml at a port where the test expects nothing to
        ' answer; the Finally block restores the text so later tests reach the service again.
        File.WriteAllText("/Program Files/MB_PPC/config.xml", config.Replace("http://localhost/", "http://127.0.0.1:9/"))
        Try
            Dim offline As New frmDownload(New Form)
            ' The load handler is run directly, and the list of messages it shows must not be
            ' empty.
            Assert.NotEmpty(Click(offline, "frmListLocations_Load"))
            Assert.False(Ctl(offline, "cmdSave").Enabled)
        Finally
            File.WriteAllText("/Program Files/MB_PPC/config.xml", config)
        End Try
    End Sub

    <Fact>
    Public Sub SampleDetailsCloseBackToTheWaterSource()
        Dim sample As Sample = NewSample("details " & Tag)
        Dim list As New frmWaterSource(New Form, SourceId)
        list.Show()
        ' Setting SelectedValue selects the sample by its id, so the list box's values must be
        ' sample ids.
        CType(Ctl(list, "lstSamples"), ListBox).SelectedValue = sample.Id
        Click(list, "cmdViewDetails_Click_1")
        ' Single fails if a details form from an earlier run is still open.
        Dim details As Form = Application.OpenForms.OfType(Of frmSampleDetails)().Single()
        Assert.Equal("details " & Tag, Ctl(details, "txtNotes").Text)
        Click(details, "cmdClose_Click")
        ' The details form and the one that opened it are done with; the water source shows
        ' again in a form of its own.
        Assert.True(details.IsDisposed)
        Assert.True(list.IsDisposed)
        ' ToArray copies the list first, because closing a form removes it from
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.OfType(Of frmWaterSource)().ToArray()
            f.Close()
        Next
        sample.Delete()
    End Sub

    <Fact>
    Public Sub NewSampleGetsTheNextNegativeId()
        Dim first As Sample = NewSample("first")
        Dim second As Sample = NewSample("second")
        ' Temporary ids are negative, and each new one is one below the last: if first gets -3,
        ' second gets -4.
        Assert.True(first.Id < 0)
        Assert.Equal(first.Id - 1, second.Id)
        ' Unsent local samples now exist, so CheckForChanges reports changes.
        Assert.True(New Util().CheckForChanges())
        first.Delete()
        second.Delete()
    End Sub

    <Fact>
    Public Sub UploadSendsNewSamplesAndBringsThemBackWithTheServersId()
        NewSample("upload " & Tag)
        Dim form As New frmUpload(New Form)
        form.Show()
        ' The upload saves the new sample on the server and then downloads again, which replaces
        ' the local copy.
        Assert.Contains("Data was saved. Downloading new data...", Click(form, "cmdUpload_Click"))
        Dim sent As Sample = New WaterSource(SourceId).Samples.Cast(Of Sample).Single(Function(x) x.Notes = "upload " & Tag)
        ' A positive id shows that the local row now carries the server's id and not the temporary
        ' negative one.
        Assert.True(sent.Id > 0)
        Assert.Equal("7.2", sent.pH)
    End Sub

End Class
