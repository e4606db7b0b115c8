Imports System.IO
Imports System.Reflection
Imports System.Data.SqlServerCe
Imports Xunit

Public Class SetupTests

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

        ' The row as the device program (019) writes it: text values, a date as text.
        FenriVex.PPC.Setup.SqlCEHelper.ExecuteCommand(util.GetStrConn(), _
            "INSERT INTO Prospect (Id, FirstName, LastName, DataComplete, ExpDateMonth, LastUpdateDate) VALUES(-1, 'Ann', 'Lee', 'True', '12', '" & #3/4/2024 1:02:03 PM# & "')")
        Dim row As DataRow = FenriVex.PPC.Setup.SqlCEHelper.ExecuteDataset(util.GetStrConn(), "SELECT * FROM Prospect WHERE Id < 0").Tables(0).Rows(0)
        Assert.Equal("Ann", row("FirstName"))
        Assert.Equal(True, row("DataComplete"))
        Assert.Equal(#3/4/2024 1:02:03 PM#, row("LastUpdateDate"))
        Assert.Equal(-2, util.GetTempId())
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

    <Fact>
    Public Sub ParametersBindInOrderOrByName()
        Dim db As String = UseEmptyFolder(GetType(FenriVex.PPC.BusinessObjects.MZ_Util))
        Dim inventory As New FenriVex.PPC.BusinessObjects.MZ_Util
        FenriVex.PPC.DataAccessObjects.SqlCEHelper.CreateDB(inventory.GetStrConn())
        FenriVex.PPC.DataAccessObjects.SqlCEHelper.ExecuteCommand(inventory.GetStrConn(), "CREATE TABLE ItemType (Id int, Description nvarchar(50))")
        inventory.AddItemType("7", "Chair")

        ' "?" markers as the GaldaVex client binds them: names p0, p1 given, order counts.
        Dim conn As New SqlCeConnection(inventory.GetStrConn())
        Dim cmd As New SqlCeCommand("UPDATE ItemType SET Description=? WHERE Id=?", conn)
        cmd.Parameters.Add(New SqlCeParameter("p0", "Table"))
        cmd.Parameters.Add(New SqlCeParameter("p1", 7))
        conn.Open()
        Assert.Equal(1, cmd.ExecuteNonQuery())
        conn.Close()

        Assert.Equal("Table", FenriVex.PPC.DataAccessObjects.SqlCEHelper.ExecuteDataset(inventory.GetStrConn(), "SELECT Description FROM ItemType WHERE Id = 7").Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ErrorsSurfaceWithTheFirstErrorMessage()
        Dim db As String = UseEmptyFolder(GetType(FenriVex.PPC.Setup.MZ_Util))
        Dim conn As String = "Data Source=" & db & ";password=test"

        Dim missing As SqlCeException = Assert.Throws(Of SqlCeException)(Sub() Call New SqlCeConnection(conn).Open())
        Assert.Equal(missing.Message, missing.Errors(0).Message)
        Assert.False(File.Exists(db))

        FenriVex.PPC.Setup.SqlCEHelper.CreateDB(conn)
        Assert.Throws(Of Exception)(Sub() FenriVex.PPC.Setup.SqlCEHelper.CreateDB(conn))
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() FenriVex.PPC.Setup.SqlCEHelper.ExecuteCommand(conn, "DELETE FROM Prospect"))
        Assert.Contains("Prospect", ex.Message)
    End Sub

End Class
