' A browser on the running web host (scripts/web.sh), shared by the site tests (the FenriVex and
' GaldaVex server tests link this file): it keeps its cookies and posts a page's hidden fields
' (__VIEWSTATE, __EVENTVALIDATION, the active form) back with the given ones.
Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Browser

    Public UserAgent As String
    Private ReadOnly cookies As New CookieContainer()

    ' Follows no redirect. With a file, the form goes as multipart/form-data, the file last.
    Public Function Fetch(ByVal url As String, Optional ByVal form As NameValueCollection = Nothing, _
            Optional ByVal fileField As String = Nothing, Optional ByVal fileName As String = Nothing, Optional ByVal file As Byte() = Nothing) As HttpWebResponse
        Const Boundary As String = "----BrowserBoundary7f3a"
        Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        req.UserAgent = UserAgent
        req.CookieContainer = cookies
        req.AllowAutoRedirect = False
        If form IsNot Nothing Then
            Dim data As New IO.MemoryStream()
            For Each k As String In form
                Write(data, If(file Is Nothing, Uri.EscapeDataString(k) & "=" & Uri.EscapeDataString(form(k)) & "&", _
                    "--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & k & """" & vbCrLf & vbCrLf & form(k) & vbCrLf))
            Next
            req.Method = "POST"
            req.ContentType = If(file Is Nothing, "application/x-www-form-urlencoded", "multipart/form-data; boundary=" & Boundary)
            If file IsNot Nothing Then
                Write(data, "--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & fileField & """; filename=""" & fileName & """" & vbCrLf & vbCrLf)
                data.Write(file, 0, file.Length)
                Write(data, vbCrLf & "--" & Boundary & "--" & vbCrLf)
            End If
            req.GetRequestStream().Write(data.ToArray(), 0, CInt(data.Length))
        End If
        Return CType(req.GetResponse(), HttpWebResponse)
    End Function

    Private Shared Sub Write(ByVal s As IO.Stream, ByVal text As String)
        Dim data As Byte() = Encoding.UTF8.GetBytes(text)
        s.Write(data, 0, data.Length)
    End Sub

    ' The page the url leads to, redirects followed.
    Public Function Html(ByVal url As String, Optional ByVal form As NameValueCollection = Nothing) As String
        Dim location As String
        Using r As HttpWebResponse = Fetch(url, form)
            location = r.Headers("Location")
            If location Is Nothing Then Return New IO.StreamReader(r.GetResponseStream()).ReadToEnd()
        End Using
        Return Html(New Uri(New Uri(url), location).AbsoluteUri)
    End Function

    ' The page's hidden fields plus the given fields.
    Public Function Post(ByVal html As String, ByVal ParamArray fields As String()) As NameValueCollection
        Dim form As New NameValueCollection()
        For Each m As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)"" (?:id=""[^""]*"" )?value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return form
    End Function

End Class
