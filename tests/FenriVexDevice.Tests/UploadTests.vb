Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Runs the device's upload page end to end. It lays the device's config and prospect files, points
''' the setup and business-object classes at one new database, and adds two prospects. It then
''' checks that the page counts them, uploads them and leaves no tracked changes, and that the
''' service answers.
''' </summary>
Public Class UploadTests

    ' The device's files as the start command lays them, with the database in a new folder.
    Private Shared Sub LayDevice()
        Dim dev As String = "\Program Files\bradara\FenriVex\"
        Directory.CreateDirectory(dev)
        For Each f As String In New String() {"MZ_config.xml", "Prospects.xml"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../019_FenriVex/src/" & f), dev & f, True)
        Next
        ' Both MZ_Util classes read the private shared field db, so setting it on each makes setup
        ' and business code share this one new file; InitializeDB then creates the tables before
        ' any prospect is added.
        Dim db As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sdf")
        For Each t As Type In New Type() {GetType(FenriVex.PPC.Setup.MZ_Util), GetType(FenriVex.PPC.BusinessObjects.MZ_Util)}
            t.GetField("db", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, db)
        Next
        Assert.True(New FenriVex.PPC.Setup.MZ_Util().InitializeDB())
    End Sub

    <Fact>
    Public Sub UploadPageSendsNewProspectsToTheService()
        LayDevice()
        Dim util As New FenriVex.PPC.BusinessObjects.MZ_Util
        For Each name As String In New String() {"Ann", "Bo"}
            Assert.True(util.AddProspect(name, "Upload", "Q", "1 Main", "", "Oslo", "OS", "0150", "NO", "555", "a@b.c", "25", "Visa", "5", "2027", "4111", "1", Date.Now))
        Next
        ' An empty first argument gives the status text with the count of new records, while
        ' "upload=true" gives the upload's result.
        Dim html As String = New CB_EX_upload.HTTPPage().Init("", "")
        Assert.Contains("There are 2 new records to upload to server.", html)
        Assert.Contains("You are currently connected to server.", html)
        Assert.Contains("New prospects uploaded successfully.", New CB_EX_upload.HTTPPage().Init("upload=true", ""))
        ' After the upload, CheckForChanges gives 0, so the uploaded rows no longer count as new.
        Assert.Equal(0, util.CheckForChanges())

        ' The service's EchoString answers with its time of day.
        Dim t As Date = New Server.MZ_WS With {.Url = util.GetURL()}.EchoString("")
        Assert.True(Math.Abs((Date.Now.TimeOfDay - t.TimeOfDay).TotalMinutes) < 1)
    End Sub

End Class
