' Handles sign-in and sign-out for the site. On the first request, Page_Load saves the ReturnURL
' query value into txtReturnURL, performs a logout when method=logout, and shows an encoded
' message. On postback, cmdLogin_Click checks the credentials with MMUser, writes the forms
' authentication cookie plus an encrypted ticket cookie, and redirects. txtReturnURL carries the
' return address from the first request to the postback, and IsLocalUrl decides whether that
' address may be used.
Imports TalveNix.BusinessObjects
Imports System.Web.Security

Public Class login
    Inherits System.Web.UI.Page

    Protected WithEvents pnlRegister As System.Web.UI.WebControls.Panel
    Protected WithEvents cmdRegister As System.Web.UI.WebControls.Button
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents txtFirst_add As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents txtLast_add As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtEmail_add As System.Web.UI.WebControls.TextBox
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents txtUsername_add As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword_add As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtConfirmPassword_add As System.Web.UI.WebControls.TextBox
    Protected WithEvents HyperLink2 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents pnlLogin As System.Web.UI.WebControls.Panel
    Protected WithEvents lblUsername As System.Web.UI.WebControls.Label
    Protected WithEvents txtUsername As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdLogin As System.Web.UI.WebControls.Button
    Protected WithEvents txtReturnURL As System.Web.UI.WebControls.TextBox

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            ' The return address is kept in a control so it is still available when the login
            ' button posts back.
            If Not Request.QueryString("ReturnURL") = "" Then txtReturnURL.Text = Request.QueryString("ReturnURL")
            If Request.QueryString("method") = "logout" Then
                'sign out currently logged in user
                FormsAuthentication.SignOut()
                'destroy their cookie: the browser drops it once it has expired
                If Not Request.Cookies("userinfo") Is Nothing Then
                    ' "userinfo" is the same string as [Global].cookieName, so logout expires the
                    ' cookie that login writes. A date a year in the past makes the browser
                    ' discard it.
                    Response.Cookies("userinfo").Expires = DateTime.Now.AddYears(-1)
                End If
                'remove user from application context
                Context.User = Nothing
            End If

            ' The message comes from the query string, so it is encoded to show as text and not as
            ' markup.
            If Not Request.QueryString("message") = "" Then lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        End If
    End Sub

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Try
            Dim objUser As New MMUser
            ' A new [Global] instance is created only to read the default value of cookieName.
            Dim app As New [Global]
            Dim cName As String = app.cookieName
            Dim uId As Integer
            uId = objUser.Login(txtUsername.Text, txtPassword.Text)
            ' Login returns a positive id on success; zero or a negative value counts as a failed
            ' login.
            If uId > 0 Then
                FormsAuthentication.SetAuthCookie(txtUsername.Text, False)
                'lets set the roles/information in the cookie
                objUser = New MMUser(uId)
                Dim userData As String
                Dim ticket As System.Web.Security.FormsAuthenticationTicket
                Dim encTicket As String
                ' For example, Id 7 with RoleName "Admin" gives "7;Admin;<name>;<username>". A
                ' semicolon inside a name or username would shift the fields for any code that
                ' splits this string.
                userData = objUser.Id & ";" & objUser.RoleName & ";" & objUser.Name & ";" & objUser.Username
                ' The ticket name is the user id rather than the username. It lasts one hour and
                ' is not persistent, and the cookie expiry below matches it.
                ticket = New System.Web.Security.FormsAuthenticationTicket(1, CStr(objUser.Id), DateTime.Now, DateTime.Now.AddHours(1), False, userData)
                encTicket = FormsAuthentication.Encrypt(ticket)
                Response.Cookies(cName).Value = encTicket
                Response.Cookies(cName).Path = "/"
                Response.Cookies(cName).Expires = DateTime.Now.AddHours(1)
                If txtReturnURL.Text <> "" AndAlso IsLocalUrl(txtReturnURL.Text) Then
                    Response.Redirect(txtReturnURL.Text.Trim())
                Else
                    Response.Redirect(Request.ApplicationPath)
                End If
            Else
                lblMessage.Text = "Invalid user id and password"
            End If
        Catch ex As Exception
            ' Response.Redirect ends the request with a ThreadAbortException, which this catch
            ' sees; the runtime raises it again at the end of the block, so the redirect still
            ' happens.
            lblMessage.Text = ex.Message
        End Try

    End Sub

    Private Function IsLocalUrl(ByVal url As String) As Boolean
        If url Is Nothing Then Return False
        url = url.Trim()
        If url.Length = 0 Then Return False
        ' Addresses starting with "//" or a backslash can be read by browsers as pointing to
        ' another host, so they are rejected.
        If url.StartsWith("//") OrElse url.StartsWith("/\") OrElse url.StartsWith("\") Then Return False
        Dim colon As Integer = url.IndexOf(":")
        If colon < 0 Then Return True
        Dim pathStart As Integer = url.IndexOfAny(New Char() {"/"c, "?"c, "#"c})
        Return pathStart >= 0 AndAlso pathStart < colon
    End Function

End Class
