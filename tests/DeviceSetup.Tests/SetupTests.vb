Imports System.IO
Imports System.Reflection
Imports Xunit

Public Class SetupTests

    ' The device's config files, which name the database password, where the setups read them.
    Shared Sub New()
        For Each f As String() In {New String() {"config.xml", "/Program Files/MB_PPC/"}, New String() {"MZ_config.xml", "/Program Files/bradara/FenriVex/"}}
            Directory.CreateDirectory(f(1))
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f(0)), f(1) & f(0), True)
        Next
    End Sub

    ' Points a class's shared database path at a new file in an empty folder.
    Private Shared Function UseEmptyFolder(ByVal t As Type) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim db As String = Path.Combine(dir, "device.sdf")
        t.GetField("db", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, db)
        Return db
    End Function

    <Fact>
    Public Sub FenriVexSetupCreatesTheProspectTable()
        UseEmptyFolder(GetType(FenriVex.PPC.Setup.MZ_Util))
        Dim util As New FenriVex.PPC.Setup.MZ_Util
        Assert.False(util.CheckInitialized())
        Assert.True(util.InitializeDB())
        Assert.True(util.CheckInitialized())

        ' The table already there: the setup removes the file and reports failure.
        Assert.False(util.InitializeDB())
        Assert.False(util.CheckInitialized())
    End Sub

    <Fact>
    Public Sub GaldaVexSetupCreatesItsTablesAndDropsTheFileWhenRunAgain()
        Dim db As String = UseEmptyFolder(GetType(GaldaVex.PPC.Setup.MB_DB_Util))
        Dim util As New GaldaVex.PPC.Setup.MB_DB_Util
        Assert.False(util.CheckInitialized())
        Assert.True(util.InitializeDB())
        Assert.True(util.CheckInitialized())

        Dim conn As String = util.GetStrConn()
        GaldaVex.PPC.Setup.SqlCEHelper.ExecuteCommand(conn, "INSERT INTO WaterSource (Id, Name, Location, Latitude, Longitude) VALUES (1, 'Well', 'North', '1', '2')")
        GaldaVex.PPC.Setup.SqlCEHelper.ExecuteCommand(conn, "INSERT INTO Security (Username, Pwd) VALUES ('Admin', 'x')")
        Assert.Equal("Well", GaldaVex.PPC.Setup.SqlCEHelper.ExecuteDataset(conn, "SELECT Name from WaterSource where Id=1").Tables(0).Rows(0)("Name"))
        ' SQL CE compares text without regard to case.
        Assert.Equal(1, GaldaVex.PPC.Setup.SqlCEHelper.ExecuteScalar(conn, "SELECT COUNT(*) from Security where username='admin'"))

        ' Tables already there: the setup removes the file and reports failure.
        Assert.False(util.InitializeDB())
        Assert.False(File.Exists(db))
    End Sub

End Class
