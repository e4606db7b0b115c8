Imports System.Web.Security
Imports GaldaVex.BusinessObjects

''' <summary>
''' Serves both sign-in and sign-up. On the first load the "method" query value chooses which panel
''' shows. A missing or unknown method leaves the login panel as designed.
''' </summary>
Public Class login
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents lblUsername As System.Web.UI.WebControls.Label
    Protected WithEvents txtUsername As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents chkSaveLogin As System.Web.UI.WebControls.CheckBox
    Protected WithEvents cmdLogin As System.Web.UI.WebControls.Button
    Protected WithEvents pnlLogin As System.Web.UI.WebControls.Panel
    Protected WithEvents txtReturnURL As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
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
    Protected WithEvents lblLogin As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'This is intended to do the redirects on the login page.  I thought this was a good place to put the cotnroll on
        ' how people get handled.  if they're not authorized, they get sent here, if they're going to the register page,
        ' ie, not logged in but want to sign up for a new account then they get directed to the registration page.
        '...there has to be a better way of doing this though
        If Not IsPostBack Then
            ' The return address is kept in a text box, so it survives the postback from cmdLogin.
            ' The query string is only read on the first load.
            If Request.QueryString("ReturnURL") <> "" Then
                txtReturnURL.Text = Request.QueryString("ReturnURL")
            End If

            ' Signing out also sets Context.User to Nothing, so the rest of this request runs
            ' without an identity.
            If Request.QueryString("method") = "logout" Then
                FormsAuthentication.SignOut()

                If Not Request.Cookies("userinfo") Is Nothing Then
                    Request.Cookies("userinfo").Value = ""
                End If

                Context.User = Nothing
            ElseIf Request.QueryString("method") = "register" Then
                Me.pnlRegister.Visible = True
                Me.pnlLogin.Visible = False
                Me.lblLogin.Text = "Register"
            End If

            If Request.QueryString("message") <> "" Then
                ' Any caller can set this query value, and cmdRegister_Click puts exception text
                ' into it. It is therefore HTML-encoded before display.
                lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
            End If
        End If

    End Sub

    Private Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Try
            'login user
            Dim user As New GaldaVex.BusinessObjects.MBUser
            Dim globalApp As New [Global]
            Dim global_asaxCookieName As String = globalApp.cookieName

            ' Login returns the user id. Only a value above zero counts as success; zero or a
            ' negative value shows the failure message.
            Dim user_id As Integer = user.Login(txtUsername.Text, txtPassword.Text)

            If user_id > 0 Then
                FormsAuthentication.SetAuthCookie(txtUsername.Text, chkSaveLogin.Checked)

                'get user info from database
                user = New MBUser(user_id)

                'create cookie datasets
                Dim userData As String = user.Id & ";" & user.RoleName & ";" & user.Name & ";" & user.Username
                ' The user data order id;role;name;username must match the Split in
                ' Global.Application_AuthenticateRequest. Fields are read there by position. The
                ' ticket itself expires one hour after issue.
                Dim ticket As New FormsAuthenticationTicket(1, user.Id, DateTime.Now, DateTime.Now.AddHours(1), chkSaveLogin.Checked, userData)

                Dim cookieVal As String = FormsAuthentication.Encrypt(ticket)

                Response.Cookies(global_asaxCookieName).Value = cookieVal
                Response.Cookies(global_asaxCookieName).Path = "/"
                Response.Cookies(global_asaxCookieName).Path = "/"

                'set cookie to persist only if chkSaveLogin is checked
                If chkSaveLogin.Checked Then
                    ' When checked, the cookie outlives the browser session. Otherwise it lasts
                    ' one hour, the same as the ticket.
                    Response.Cookies(global_asaxCookieName).Expires = DateTime.Now.AddYears(10)
                Else
                    Response.Cookies(global_asaxCookieName).Expires = DateTime.Now.AddHours(1)
                End If

                'redirect user
                If txtReturnURL.Text <> "" AndAlso IsLocalPath(txtReturnURL.Text) Then
                    ' Reached only for paths accepted by IsLocalPath, so the redirect stays on
                    ' this site.
                    Response.Redirect(txtReturnURL.Text) 'make sure to specify absolute paths in the ReturnURL
                Else
                    ' With no usable return path, the user goes to the application root.
                    Response.Redirect(Request.ApplicationPath)
                End If
            Else
                lblMessage.Text = "Invalid user id and password"
            End If

        Catch ex As Exception
            ' Any failure shows the same text as wrong credentials, so the cause is not shown to
            ' the user.
            lblMessage.Text = "Invalid user id and password"
        End Try


    End Sub

    ''' <summary>
    ''' Accepts only site-relative paths. It needs one leading "/", no "/" or "\" as the second
    ''' character, and no control characters. For example, "/docs/a.aspx" passes, while
    ''' "//example.org/x", "/\x" and "docs/a" fail.
    ''' </summary>
    Private Function IsLocalPath(ByVal url As String) As Boolean
        If url Is Nothing OrElse Not url.StartsWith("/") Then
            Return False
        End If
        ' A path starting "//" or "/\" would be read by browsers as another host.
        If url.Length > 1 AndAlso (url.Chars(1) = "/"c OrElse url.Chars(1) = "\"c) Then
            Return False
        End If
        Dim c As Char
        For Each c In url
            If AscW(c) < 32 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' New accounts always get the DEFAULT role, and the login panel is restored afterwards.
    ''' </summary>
    Private Sub cmdRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        Dim user As New MBUser
        Dim role As New MBRole

        Try
            If user.NameIsTaken(Me.txtUsername_add.Text) Then
                Me.lblMessage.Text = "ERROR: That name is already taken"
            ElseIf Me.txtPassword_add.Text <> Me.txtConfirmPassword_add.Text Then
                Me.lblMessage.Text = "ERROR: password and confirm password do not match"
            Else
                user.Username = Me.txtUsername_add.Text
                user.FirstName = Me.txtFirst_add.Text
                user.LastName = Me.txtLast_add.Text
                user.Email = Me.txtEmail_add.Text
                ' RoleName is set to the same name used for the id lookup, so both stay
                ' consistent.
                user.RoleId = role.GetRoleIdByName("DEFAULT")
                user.RoleName = "DEFAULT"
                user.Password = Me.txtPassword_add.Text
                If user.Save() Then
                    Me.lblMessage.Text = "You were successfully registered in the DEFAULT role. Please talk to an administrator to upgrade your role assignment. Enter your id and password to login."
                    Me.pnlRegister.Visible = False
                    Me.pnlLogin.Visible = True
                    Me.lblLogin.Text = "Login"
                Else
                    Me.lblMessage.Text = "ERROR saving user"
                End If
            End If
        Catch ex As Exception
            ' The message is shown HTML-encoded by Page_Load.
            Response.Redirect("login.aspx?message=" & Server.UrlEncode(ex.Message))
        End Try

    End Sub
End Class
