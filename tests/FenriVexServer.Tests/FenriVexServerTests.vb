Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.ApplicationBlocks.Data
Imports TalveNix.BusinessObjects
Imports Xunit

' FenriVex server: the site 010's pages and the service 017 on the web host, over the FenriVex database.
Public Class FenriVexServerTests

    ''' <summary>
    ''' Drives the FenriVex web site through a Browser that fetches pages and posts their forms. It
    ''' also calls the SOAP service and the business objects directly, checking that signups, roles,
    ''' users and device uploads reach the database and show on the list pages. Unique adds a random
    ''' eight-character suffix to each name, so rows from earlier runs against the same database
    ''' don't match.
    ''' </summary>
    Private Shared Function Unique(ByVal name As String) As String
        Return name & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    Private Const Site As String = "http://localhost/MZ_WebSite/"
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so each test gets its own Browser.
    ''' </summary>
    Private ReadOnly web As New Browser()

    ' Adds a role at edit_role.aspx; gives roles.aspx as the page sends the browser there.
    Private Function AddRole(ByVal name As String) As String
        ' The add page is fetched first and passed to Post with the name/value pairs, so the
        ' posted body is built from that form.
        Dim form As String = web.Html(Site & "edit_role.aspx?method=add")
        Return web.Html(Site & "edit_role.aspx?method=add", web.Post(form, "txtName", name, "txtDesc", "first", "cmdSubmit", "Add"))
    End Function

    <Fact>
    Public Sub SignupIsListedOnProspects()
        Dim first As String = Unique("P")
        Dim form As String = web.Html(Site & "signup.aspx")
        Assert.Contains("Data saved successfully.", web.Html(Site & "signup.aspx", web.Post(form, "txtFirstName", first, "txtLastName", "Lee", "cmdSubmit", "Submit")))
        Assert.Contains(first, web.Html(Site & "prospects.aspx"))
    End Sub

    <Fact>
    Public Sub RoleIsAddedOnceAndListed()
        Dim name As String = Unique("Role")
        AddRole(name)
        ' A second add with the same name must be refused, and roles.aspx must then show the name
        ' exactly once.
        Assert.Contains("ERROR: that role name is already taken", AddRole(name))
        Assert.Single(Regex.Matches(web.Html(Site & "roles.aspx"), name))
    End Sub

    <Fact>
    Public Sub UserIsAddedWithARoleFromTheListAndListedWithIt()
        Dim role As String = Unique("Role")
        AddRole(role)
        Dim user As String = Unique("user")
        Dim form As String = web.Html(Site & "edit_user.aspx?method=add")
        ' The role's id is read from the list option whose text is the role; for example,
        ' value="7">Role1a2b3c4d< gives 7.
        Dim rid As String = Regex.Match(form, "value=""(\d+)"">" & role & "<").Groups(1).Value
        web.Html(Site & "edit_user.aspx?method=add", web.Post(form, "txtUsername", user, "txtPassword", "pw", "lstRoles", rid, "cmdSubmit", "Add"))
        Assert.Matches(user & "<.*>" & role & "<", web.Html(Site & "users.aspx"))
        ' The password is kept only as a hash, which logging in checks.
        Dim conn As String = Configuration.ConfigurationManager.AppSettings("DBConn")
        Assert.NotEqual("pw", SqlHelper.ExecuteDataset(conn, CommandType.Text, "SELECT Password FROM MMUser WHERE Username=@Username", New SqlParameter("@Username", user)).Tables(0).Rows(0)(0))
        ' Login gives a positive value for the right password and 0 for a wrong one.
        Assert.True(New MMUser().Login(user, "pw") > 0)
        Assert.Equal(0, New MMUser().Login(user, "wrong"))
    End Sub

    <Fact>
    Public Sub DeviceUploadOverSoapStoresEachProspectAndTheListHoldsThem()
        Dim first As String = Unique("P")
        ' The second leaves out the elements it has no value for.
        Dim doc As String = "<Prospects>" & ProspectXml(-1, first, "Zed") & ProspectXml(-2, first, "Able").Replace("<Apartment></Apartment>", "").Replace("<MiddleInitial>Q</MiddleInitial>", "") & "</Prospects>"
        Assert.True(New Server.MZ_WS().AddProspects(doc))

        ' The assertion expects Able before Zed although Zed was sent first, so the list's order,
        ' not the upload order, decides the result.
        Dim names As New List(Of String)
        For Each p As Prospect In New Prospect().GetProspectList()
            If p.FirstName = first Then names.Add(p.LastName)
        Next
        Assert.Equal(New String() {"Able", "Zed"}, names.ToArray())
    End Sub

    ' One <Prospect> as 019's MZ_Util.AddProspectsToServer builds it: an Id attribute and 18 elements.
    Private Shared Function ProspectXml(ByVal id As Integer, ByVal firstName As String, ByVal lastName As String) As String
        ' LastUpdateDate comes from CStr(Now()), so its text follows the test machine's culture.
        Return "<Prospect Id=""" & id & """><AccountNumber>4111</AccountNumber><Address>1 Main</Address>" & _
            "<Apartment></Apartment><City>Oslo</City><Country>NO</Country><CreditCard>Visa</CreditCard>" & _
            "<DataComplete>True</DataComplete><DaytimePhone>555</DaytimePhone><EmailAddress>a@b.c</EmailAddress>" & _
            "<ExpDateMonth>5</ExpDateMonth><ExpDateYear>2027</ExpDateYear><FirstName>" & firstName & "</FirstName>" & _
            "<GiftAmount>25</GiftAmount><LastName>" & lastName & "</LastName>" & _
            "<LastUpdateDate>" & CStr(Now()) & "</LastUpdateDate><MiddleInitial>Q</MiddleInitial>" & _
            "<State>OS</State><Zip>0150</Zip></Prospect>"
    End Function

End Class
