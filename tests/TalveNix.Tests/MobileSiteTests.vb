' The mobile site 007 through the running web host (scripts/web.sh) with a mobile User-Agent:
' MobilePage form switching as 007's page class drives it, and 009 sending mobile browsers there.
Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class MobileSiteTests

    Private Const Mobile As String = "Mozilla/5.0 (Linux; Android 13; Pixel 7) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0 Mobile Safari/537.36"
    Private Const Page As String = "http://localhost/MM_MobileWebSite/default.aspx"

    Private Shared Function Fetch(ByVal url As String, Optional ByVal form As NameValueCollection = Nothing) As HttpWebResponse
        Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        req.UserAgent = Mobile
        req.AllowAutoRedirect = False
        If form IsNot Nothing Then
            Dim body As New StringBuilder()
            For Each k As String In form
                body.Append(Uri.EscapeDataString(k) & "=" & Uri.EscapeDataString(form(k)) & "&")
            Next
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Dim data As Byte() = Encoding.UTF8.GetBytes(body.ToString())
            req.GetRequestStream().Write(data, 0, data.Length)
        End If
        Return CType(req.GetResponse(), HttpWebResponse)
    End Function

    Private Shared Function Html(ByVal url As String, Optional ByVal form As NameValueCollection = Nothing) As String
        Using r As HttpWebResponse = Fetch(url, form)
            Return New IO.StreamReader(r.GetResponseStream()).ReadToEnd()
        End Using
    End Function

    ' The page's hidden fields (view state, active form) plus the given fields.
    Private Shared Function Post(ByVal html As String, ByVal ParamArray fields As String()) As NameValueCollection
        Dim form As New NameValueCollection()
        For Each m As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)"" (?:id=""[^""]*"" )?value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return form
    End Function

    <Fact>
    Public Sub WalkGalleriesToAPainting()
        Assert.Contains("value=""frmWelcome""", Html(Page))
        Dim galleries As String = Html(Page & "?__ActiveForm=frmGalleries")
        Assert.Contains("Dutch Masters", galleries)
        Dim painting As String = Html(Page, Post(galleries, "lstGalleries", "1", "cmdSelectGallery", "Go"))
        Assert.Contains("value=""frmPainting""", painting)
        Assert.Contains("The Milkmaid", painting)
        Dim chosen As String = Html(Page, Post(painting, "lstPaintings", "2", "cmdSelectPainting", "Go"))
        Assert.Contains("<span id=""lblPainter"">Rembrandt van Rijn</span>", chosen)
        Assert.Contains("images/painting102.gif", chosen)
    End Sub

    <Fact>
    Public Sub DesktopHomeSendsAMobileBrowserToTheMobileSite()
        Using r As HttpWebResponse = Fetch("http://localhost/MM_WebSite/default.aspx")
            Assert.Equal(HttpStatusCode.Found, r.StatusCode)
            Assert.EndsWith("/MM_MobileWebSite/default.aspx", r.Headers("Location"))
        End Using
    End Sub

End Class
