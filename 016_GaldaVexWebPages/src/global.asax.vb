Imports System.Web
Imports System.Web.SessionState
Imports System.Web.Security
Imports System.ComponentModel
Imports GaldaVex.BusinessObjects

''' <summary>
''' The login page reads cookieName by creating its own instance. Only the field initializer value
''' is seen there, not a value changed at run time.
''' </summary>
Public Class [Global]
    Inherits System.Web.HttpApplication


#Region " Component Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Required by the Component Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region
    ''' <summary>
    ''' The logout branch in login.aspx.vb uses this name as a literal, so the two must change
    ''' together.
    ''' </summary>
    Public cookieName As String = "userinfo"
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started

    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request
    End Sub

    ''' <summary>
    ''' Runs on every request. It rebuilds a CustomPrincipal from the cookie, so id, role and names
    ''' come without a database read unless the cookie is absent. Unauthenticated requests are left
    ''' unchanged.
    ''' </summary>
    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use
        Dim userData As String = String.Empty
        If Request.IsAuthenticated Then
            'there is no customPrincipal, so we need to check the cookie
            If Not TypeOf (Context.User) Is CustomPrincipal Then
                ' Get the forms authentication cookie from the browser.
                If Request.Cookies.Item(cookieName) Is Nothing OrElse Request.Cookies.Item(cookieName).Value = "" Then
                    'renews the cookie when it is missing or empty
                    Dim currentUser As New MBUser(CInt(User.Identity.Name))
                    userData = currentUser.Id & ";" & currentUser.RoleName & ";" & currentUser.Name & ";" & currentUser.Username
                    ' The renewed ticket is never persistent and lasts one hour, even if the user
                    ' chose to stay signed in.
                    Dim ticket As New FormsAuthenticationTicket(1, User.Identity.Name, DateTime.Now, DateTime.Now.AddHours(1), False, userData)
                    Dim cookieVal As String = FormsAuthentication.Encrypt(ticket)

                    Response.Cookies(cookieName).Value = cookieVal
                    Response.Cookies(cookieName).Path = "/"
                    Response.Cookies(cookieName).Expires = DateTime.Now.AddHours(1)
                    'generate a new customPrincipal and attach it to the current web request.
                    Context.User = New CustomPrincipal(User.Identity, currentUser.Id, currentUser.RoleName, currentUser.Name, currentUser.Username)
                Else 'cookie is alive
                    ' The fields are read by position: 0 is the id, 1 the role, 2 the name and 3
                    ' the username, as written in cmdLogin_Click.
                    Dim authTicket As FormsAuthenticationTicket = FormsAuthentication.Decrypt(Context.Request.Cookies(cookieName).Value)
                    userData = authTicket.UserData
                    Dim data() As String = userData.Split(";"c)
                    'generate a new customPrincipal and attach it to the current web request.
                    Context.User = New CustomPrincipal(User.Identity, Convert.ToInt32(data(0).ToString), data(1).ToString, data(2).ToString, data(3).ToString)
                End If
            End If
        End If

    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs

    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends

    End Sub

End Class
