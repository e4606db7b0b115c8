Imports System.Text.RegularExpressions
Imports Xunit

' The GaldaVex site 016 through its pages on the web host, over the GaldaVex database. The service
' 025 is tested through the Pocket PC and Tablet clients' own proxies.
Public Class GaldaVexServerTests

    Private Const Site As String = "http://localhost/MB_WebSite/"
    Private ReadOnly web As New Browser()

    Private Shared Function Unique(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' Registers a new user, password "pw", at login.aspx?method=register; gives the user name.
    Private Function Register() As String
        Dim name As String = Unique("u")
        Dim form As String = web.Html(Site & "login.aspx?method=register")
        Assert.Contains("successfully registered", web.Html(Site & "login.aspx?method=register", web.Post(form, _
            "txtUsername_add", name, "txtPassword_add", "pw", "txtConfirmPassword_add", "pw", "txtFirst_add", "Ann", "txtLast_add", "Lee", "cmdRegister", "Register")))
        Return name
    End Function

    ' Logs in at login.aspx; gives the page that follows.
    Private Function LogIn(ByVal name As String, ByVal password As String) As String
        Dim form As String = web.Html(Site & "login.aspx")
        Return web.Html(Site & "login.aspx", web.Post(form, "txtUsername", name, "txtPassword", password, "cmdLogin", "Login"))
    End Function

    <Fact>
    Public Sub RegisteredUserLogsInAndAWrongPasswordIsRefused()
        Dim name As String = Register()
        Assert.Contains("Invalid user id and password", LogIn(name, "wrong"))
        Assert.DoesNotContain("Add Role", web.Html(Site & "edit_role.aspx?method=add"))
        LogIn(name, "pw")
        Assert.Contains("Add Role", web.Html(Site & "edit_role.aspx?method=add"))
    End Sub

    <Fact>
    Public Sub WaterSourceWithAnUploadedImageAndItsSampleAreListed()
        LogIn(Register(), "pw")
        Dim name As String = Unique("ws")
        Dim png As New IO.MemoryStream()
        Call New Drawing.Bitmap(2, 2).Save(png, Drawing.Imaging.ImageFormat.Png)
        Dim form As String = web.Html(Site & "edit_ws.aspx?method=add")
        web.Fetch(Site & "edit_ws.aspx?method=add", web.Post(form, "txtName", name, "txtLocation", "North field", "cmdSubmit", "Add"), "fileImage", "pond.png", png.ToArray()).Close()
        Dim wsid As String = Regex.Match(web.Html(Site & "watersources.aspx"), name & ".*?view_ws\.aspx\?wsid=(\d+)", RegexOptions.Singleline).Groups(1).Value
        Assert.Contains("pond.png", web.Html(Site & "edit_ws.aspx?method=edit&wsid=" & wsid))

        Dim notes As String = Unique("n")
        form = web.Html(Site & "edit_sample.aspx?method=add&wsid=" & wsid)
        web.Html(Site & "edit_sample.aspx?method=add&wsid=" & wsid, web.Post(form, "txtDate", "4/1/2005", "txtTemp", "9", "txtNotes", notes, "cmdSubmit", "Add"))
        Assert.Contains(notes, web.Html(Site & "view_ws.aspx?wsid=" & wsid))
    End Sub

    <Fact>
    Public Sub RoleAddedIsListed()
        LogIn(Register(), "pw")
        Dim name As String = Unique("r")
        Dim form As String = web.Html(Site & "edit_role.aspx?method=add")
        web.Html(Site & "edit_role.aspx?method=add", web.Post(form, "txtName", name, "txtDesc", "first", "cmdSubmit", "Add"))
        Assert.Contains(name, web.Html(Site & "roles.aspx"))
    End Sub

End Class
