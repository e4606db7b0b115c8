Imports System.IO
Imports System.Reflection
Imports Xunit

Public Class UploadTests

    ' The device's files as the start command lays them, with the database in a new folder.
    Private Shared Sub LayDevice()
        Dim dev As String = "\Program Files\bradara\FenriVex\"
        Directory.CreateDirectory(dev)
        For Each f As String In New String() {"MZ_config.xml", "Prospects.xml"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../019_FenriVex/src/" & f), dev & f, True)
        Next
        Dim db As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sdf")
        For Each t As Type In New Type() {GetType(FenriVex.PPC.Setup.MZ_Util), GetType(FenriVex.PPC.BusinessObjects.MZ_Util)}
            t.GetField("db", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, db)
        Next
        Assert.True(New FenriVex.PPC.Setup.MZ_Util().InitializeDB())
    End Sub

    <Fact>
    Public Sub CountsAndUploadsNewProspectsToTheService()
        LayDevice()
        Dim util As New FenriVex.PPC.BusinessObjects.MZ_Util
        Assert.Equal(0, util.CheckForChanges())
        For Each name As String In New String() {"Ann", "Bo"}
            Assert.True(util.AddProspect(name, "Upload", "Q", "1 Main", "", "Oslo", "OS", "0150", "NO", "555", "a@b.c", "25", "Visa", "5", "2027", "4111", "1", Date.Now))
        Next
        Assert.Equal(2, util.CheckForChanges())
        Assert.Equal(-3, util.GetTempId())

        Assert.True(util.CheckConnection())
        Assert.True(util.AddProspectsToServer())
        Assert.Equal(0, util.CheckForChanges())
    End Sub

End Class
