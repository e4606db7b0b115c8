' The sites through the running web host (scripts/web.sh): the mobile site 007 with a mobile
' User-Agent (MobilePage form switching as 007's page class drives it, and 009 sending mobile
' browsers there), and 009's staff pages.
Imports System.Net

Public Class MobileSiteTests

    ''' <summary>
    ''' The Android and Mobile tokens in this User-Agent are what the redirect test below counts on
    ''' to be seen as a mobile browser.
    ''' </summary>
    Private Const Mobile As String = "Mozilla/5.0 (Linux; Android 13; Pixel 7) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0 Mobile Safari/537.36"
    Private Const Page As String = "http://localhost/MM_MobileWebSite/default.aspx"
    Private ReadOnly web As New Browser With {.UserAgent = Mobile}

    <Fact>
    Public Sub WalkGalleriesToAPainting()
        Assert.Contains("value=""frmWelcome""", web.Html(Page))
        ' The __ActiveForm query value opens the galleries form directly instead of the welcome
        ' form.
        Dim galleries As String = web.Html(Page & "?__ActiveForm=frmGalleries")
        Assert.Contains("Dutch Masters", galleries)
        ' Posting back list item 1 with the gallery command must switch the page to the painting
        ' form for that gallery.
        Dim painting As String = web.Html(Page, web.Post(galleries, "lstGalleries", "1", "cmdSelectGallery", "Go"))
        Assert.Contains("value=""frmPainting""", painting)
        Assert.Contains("The Milkmaid", painting)
        ' Item 2 of that gallery's list is expected to be the Rembrandt whose image is
        ' painting102.gif.
        Dim chosen As String = web.Html(Page, web.Post(painting, "lstPaintings", "2", "cmdSelectPainting", "Go"))
        Assert.Contains("<span id=""lblPainter"">Rembrandt van Rijn</span>", chosen)
        Assert.Contains("images/painting102.gif", chosen)
    End Sub

    <Fact>
    Public Sub DesktopHomeSendsAMobileBrowserToTheMobileSite()
        ' A Found status means the redirect was not followed, so its Location header can be
        ' checked.
        Using r As HttpWebResponse = web.Fetch("http://localhost/MM_WebSite/default.aspx")
            Assert.Equal(HttpStatusCode.Found, r.StatusCode)
            Assert.EndsWith("/MM_MobileWebSite/default.aspx", r.Headers("Location"))
        End Using
    End Sub

    <Fact>
    Public Sub StaffLogInAndSeeAGallerysPaintings()
        Const Login As String = "http://localhost/MM_WebSite/login.aspx"
        Dim desk As New Browser()
        ' The one login form is reused for both posts, first with a wrong password and then with
        ' the right one.
        Dim form As String = desk.Html(Login)
        Assert.Contains("Invalid user id and password", desk.Html(Login, desk.Post(form, "txtUsername", "admin", "txtPassword", "wrong", "cmdLogin", "Log in")))
        desk.Html(Login, desk.Post(form, "txtUsername", "admin", "txtPassword", "admin", "cmdLogin", "Log in"))
        ' Getting the gallery's paintings from this admin page shows that desk kept the sign-in
        ' from the post above.
        Dim gallery As String = desk.Html("http://localhost/MM_WebSite/admin/view_gallery.aspx?gid=1")
        Assert.Contains("Dutch Masters", gallery)
        Assert.Contains("The Milkmaid", gallery)
        Assert.Contains("The Night Watch", gallery)
        ' Logging out takes back the login's userinfo cookie as well as the sign-in.
        Using r As HttpWebResponse = desk.Fetch(Login & "?method=logout")
            ' The pattern matches a userinfo cookie set to empty with an expires attribute before
            ' the next comma.
            Assert.Matches("userinfo=;[^,]*expires=", r.Headers("Set-Cookie"))
        End Using
    End Sub

End Class
