Imports Xunit
Imports FenriVex.BusinessObjects
Imports TalveNix.BusinessObjects

' FenriVex server (010, 017, 018) against MariaDB's FenriVex database and the web host.
Public Class FenriVexServerTests

    Private Shared Function Unique(ByVal name As String) As String
        Return name & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub RoleIsAddedLoadedListedEditedAndDeleted()
        Dim name As String = Unique("Role")
        Dim r As New MZRole
        r.Name = name
        r.Description = "first"
        Assert.True(r.Save())
        Assert.True(r.Id > 0)

        Dim loaded As New MZRole(r.Id)
        Assert.Equal(name, loaded.Name)
        Assert.Equal("first", loaded.Description)
        Assert.Contains(r.GetRoleList().Cast(Of MZRole)(), Function(x) x.Id = r.Id)
        Assert.True(r.NameIsTaken(name))
        Assert.False(r.NameIsTaken(Unique("Free")))

        loaded.Description = "edited"
        Assert.True(loaded.Save())
        Assert.Equal("edited", New MZRole(r.Id).Description)

        Assert.True(loaded.Delete())
        Assert.False(loaded.Delete())
    End Sub

    <Fact>
    Public Sub DeviceUploadOverSoapStoresEachProspectAndTheListHoldsThem()
        Dim first As String = Unique("P")
        Dim doc As String = "<Prospects>" & ProspectXml(-1, first, "Zed") & ProspectXml(-2, first, "Able") & "</Prospects>"
        Assert.True(New Server.MZ_WS().AddProspects(doc))

        Dim names As New List(Of String)
        For Each p As Prospect In New Prospect().GetProspectList()
            If p.FirstName = first Then names.Add(p.LastName)
        Next
        Assert.Equal(New String() {"Able", "Zed"}, names.ToArray())
    End Sub

    <Fact>
    Public Sub UserIsAddedWithItsRoleLoadedAndDeleted()
        Dim role As New MZRole
        role.Name = Unique("Role")
        role.Save()

        Dim usr As New MMUser
        usr.Username = Unique("user")
        usr.FirstName = "Ann"
        usr.LastName = "Lee"
        usr.Password = "pw"
        usr.RoleId = role.Id
        Assert.True(usr.Save())

        Dim loaded As New MMUser(usr.Id)
        Assert.Equal(usr.Username, loaded.Username)
        Assert.Equal(role.Id, loaded.RoleId)
        Assert.Equal(role.Name, loaded.RoleName)
        Assert.True(loaded.NameIsTaken(usr.Username))

        Assert.True(loaded.Delete())
        role.Delete()
    End Sub

    ' One <Prospect> as 019's MZ_Util.AddProspectsToServer builds it: an Id attribute and 18 elements.
    Private Shared Function ProspectXml(ByVal id As Integer, ByVal firstName As String, ByVal lastName As String) As String
        Return "<Prospect Id=""" & id & """><AccountNumber>4111</AccountNumber><Address>1 Main</Address>" & _
            "<Apartment></Apartment><City>Oslo</City><Country>NO</Country><CreditCard>Visa</CreditCard>" & _
            "<DataComplete>True</DataComplete><DaytimePhone>555</DaytimePhone><EmailAddress>a@b.c</EmailAddress>" & _
            "<ExpDateMonth>5</ExpDateMonth><ExpDateYear>2027</ExpDateYear><FirstName>" & firstName & "</FirstName>" & _
            "<GiftAmount>25</GiftAmount><LastName>" & lastName & "</LastName>" & _
            "<LastUpdateDate>" & CStr(Now()) & "</LastUpdateDate><MiddleInitial>Q</MiddleInitial>" & _
            "<State>OS</State><Zip>0150</Zip></Prospect>"
    End Function

End Class
