Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.ApplicationBlocks.Data
Imports Xunit

' The GaldaVex site 016 through its pages on the web host, over the GaldaVex database. The service
' 025 is tested through the Pocket PC and Tablet clients' own proxies.
Public Class GaldaVexServerTests

    ''' <summary>
    ''' Base address of the site's pages; each helper and test adds a page name and query to it.
    ''' </summary>
    Private Const Site As String = "http://localhost/MB_WebSite/"
    Private Const DBConn As String = "Server=127.0.0.1;Port=3306;Database=GaldaVex;User ID=app;Password=app"
    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each test gets its own Browser with an
    ''' empty cookie jar and starts logged out.
    ''' </summary>
    Private ReadOnly web As New Browser()

    ''' <summary>
    ''' Gives the prefix plus eight GUID characters, so names do not clash with rows left by other
    ''' runs.
    ''' </summary>
    Private Shared Function Unique(ByVal prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' Registers a user, password "pw", at login.aspx?method=register; gives the page that follows.
    Private Function Register(ByVal name As String, ByVal confirm As String) As String
        ' A GET comes first, so that Post can copy the page's hidden fields into the registration
        ' post.
        Dim form As String = web.Html(Site & "login.aspx?method=register")
        Return web.Html(Site & "login.aspx?method=register", web.Post(form, _
            "txtUsername_add", name, "txtPassword_add", "pw", "txtConfirmPassword_add", confirm, "txtFirst_add", "Ann", "txtLast_add", "Lee", "cmdRegister", "Register"))
    End Function

    ' Registers a new user with password "pw"; gives the user name.
    Private Function Register() As String
        Dim name As String = Unique("u")
        ' Every test that registers through this helper depends on the page's success message.
        Assert.Contains("successfully registered", Register(name, "pw"))
        Return name
    End Function

    ' The password as the MBUser table holds it.
    Private Shared Function Stored(ByVal name As String) As String
        ' Reads the stored password directly with a parameterized query; if no row matches,
        ' Rows(0) throws.
        Return CStr(SqlHelper.ExecuteDataset(DBConn, CommandType.Text, "SELECT Password FROM MBUser WHERE Username=@Username", New SqlParameter("@Username", name)).Tables(0).Rows(0)(0))
    End Function

    ' Logs in at login.aspx; gives the page that follows.
    Private Function LogIn(ByVal name As String, ByVal password As String) As String
        ' The login post goes through the same Browser, so the session cookie it receives applies
        ' to the pages fetched afterwards.
        Dim form As String = web.Html(Site & "login.aspx")
        Return web.Html(Site & "login.aspx", web.Post(form, "txtUsername", name, "txtPassword", password, "cmdLogin", "Login"))
    End Function

    <Fact>
    Public Sub RegisteredUserLogsInAndAWrongPasswordIsRefused()
        Dim name As String = Register()
        Assert.Contains("Invalid user id and password", LogIn(name, "wrong"))
        ' Before any login the page does not show "Add Role", which makes this text a test of
        ' being logged in.
        Assert.DoesNotContain("Add Role", web.Html(Site & "edit_role.aspx?method=add"))
        ' The result is not checked; the next assertion proves the login took effect.
        LogIn(name, "pw")
        Assert.Contains("Add Role", web.Html(Site & "edit_role.aspx?method=add"))
        ' The stored password differs from the one typed, so the table does not keep it in plain
        ' form.
        Assert.NotEqual("pw", Stored(name))
        ' A confirmation that differs from the password registers no one.
        Dim other As String = Unique("u")
        ' Confirmation "pv" does not match password "pw", so the page refuses to register the
        ' user.
        Assert.Contains("do not match", Register(other, "pv"))
        ' Logging in as the refused name fails, which shows no row was written.
        Assert.Contains("Invalid user id and password", LogIn(other, "pw"))
    End Sub

    <Fact>
    Public Sub MyProfileChangesThePasswordOnlyGivenTheOldOne()
        Dim name As String = Register()
        LogIn(name, "pw")
        ' Fields that both profile posts share; each post then adds its own old password.
        Dim fields As String() = {"txtUsername", name, "txtFirstName", "Ann", "txtLastName", "Lee", "txtNewPassword", "pw2", "txtConfirmPassword", "pw2", "cmdSubmit", "Save"}
        Dim form As String = web.Html(Site & "myprofile.aspx")
        ' Both posts reuse the same form HTML and therefore carry the same hidden fields; the one
        ' with the wrong old password must leave the password unchanged.
        Assert.Contains("old password is not correct", web.Html(Site & "myprofile.aspx", web.Post(form, fields.Concat({"txtOldPassword", "wrong"}).ToArray())))
        Assert.Contains("saved successfully", web.Html(Site & "myprofile.aspx", web.Post(form, fields.Concat({"txtOldPassword", "pw"}).ToArray())))
        ' The new password is not stored in plain form either.
        Assert.NotEqual("pw2", Stored(name))
        ' After the change the old password fails and the new one works.
        Assert.Contains("Invalid user id and password", LogIn(name, "pw"))
        Assert.DoesNotContain("Invalid user id and password", LogIn(name, "pw2"))
    End Sub

    <Fact>
    Public Sub WaterSourceWithAnUploadedImageAndItsSampleAreListed()
        LogIn(Register(), "pw")
        Dim name As String = Unique("ws")
        Dim png As New IO.MemoryStream()
        ' A 2x2 PNG made in memory as the upload's file content.
        Call New Drawing.Bitmap(2, 2).Save(png, Drawing.Imaging.ImageFormat.Png)
        Dim form As String = web.Html(Site & "edit_ws.aspx?method=add")
        ' Fetch is used because only Fetch sends a file, as multipart data. It follows no
        ' redirect, and the response is closed at once so the connection is freed.
        web.Fetch(Site & "edit_ws.aspx?method=add", web.Post(form, "txtName", name, "txtLocation", "North field", "cmdSubmit", "Add"), "fileImage", "pond.png", png.ToArray()).Close()
        ' Singleline lets .*? run across lines to the first view_ws link after the name; for
        ' "wsab12…view_ws.aspx?wsid=42" the group gives "42".
        Dim wsid As String = Regex.Match(web.Html(Site & "watersources.aspx"), name & ".*?view_ws\.aspx\?wsid=(\d+)", RegexOptions.Singleline).Groups(1).Value
        ' Captures the image path that the edit page holds, from "uploadimages\" to "pond.png", so
        ' later pages can be searched for that exact text.
        Dim image As String = Regex.Match(web.Html(Site & "edit_ws.aspx?method=edit&wsid=" & wsid), "uploadimages\\[^""]*pond\.png").Value
        Assert.NotEmpty(image)
        ' Another water source's image of the same file name is kept apart from this one's.
        Dim other As String = Unique("ws")
        ' A second source is uploaded with a file of the same name, reusing the first form's
        ' hidden fields.
        web.Fetch(Site & "edit_ws.aspx?method=add", web.Post(form, "txtName", other, "txtLocation", "South field", "cmdSubmit", "Add"), "fileImage", "pond.png", png.ToArray()).Close()
        Dim otherId As String = Regex.Match(web.Html(Site & "watersources.aspx"), other & ".*?view_ws\.aspx\?wsid=(\d+)", RegexOptions.Singleline).Groups(1).Value
        Assert.Contains(image, web.Html(Site & "edit_ws.aspx?method=edit&wsid=" & wsid))
        ' The other source's edit page must not show the first source's stored path.
        Assert.DoesNotContain(image, web.Html(Site & "edit_ws.aspx?method=edit&wsid=" & otherId))

        Dim notes As String = Unique("n")
        ' A fresh GET of the sample page supplies the hidden fields this post needs.
        form = web.Html(Site & "edit_sample.aspx?method=add&wsid=" & wsid)
        web.Html(Site & "edit_sample.aspx?method=add&wsid=" & wsid, web.Post(form, "txtDate", "4/1/2005", "txtTemp", "9", "txtNotes", notes, "cmdSubmit", "Add"))
        ' The unique notes appear on the source's view page once the sample is saved.
        Assert.Contains(notes, web.Html(Site & "view_ws.aspx?wsid=" & wsid))
    End Sub

    <Fact>
    Public Sub RoleAddedIsListed()
        LogIn(Register(), "pw")
        Dim name As String = Unique("r")
        Dim form As String = web.Html(Site & "edit_role.aspx?method=add")
        ' Adds a role with a unique name; the page the post leads to is not checked, only the
        ' roles list afterwards.
        web.Html(Site & "edit_role.aspx?method=add", web.Post(form, "txtName", name, "txtDesc", "first", "cmdSubmit", "Add"))
        Assert.Contains(name, web.Html(Site & "roles.aspx"))
    End Sub

End Class
