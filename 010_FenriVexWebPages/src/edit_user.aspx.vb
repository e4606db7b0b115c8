Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI.WebControls

''' <summary>
''' Adds, views, edits or deletes one user, chosen by the "method" and "uid" query-string values,
''' then sends the browser back to users.aspx with a status message. Every request sets the title
''' and button caption from method and parses uid. The first request fills the form through
''' BindFields, which also loads the role drop-down from MZRole.GetRoleList. The submit postback
''' builds an MMUser for uid, copies the form into it, and calls Save or Delete. BindFields depends
''' on the method and uid fields, so it runs only after Page_Load has set them.
''' </summary>
Public Class edit_user
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents cmdSubmit As System.Web.UI.WebControls.Button
    Protected WithEvents Label11 As System.Web.UI.WebControls.Label
    Protected WithEvents lstRoles As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label10 As System.Web.UI.WebControls.Label
    Protected WithEvents txtEmail As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label9 As System.Web.UI.WebControls.Label
    Protected WithEvents txtLastName As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label
    Protected WithEvents txtFirstName As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents txtUsername As System.Web.UI.WebControls.TextBox

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Dim method As String
    Dim usr As TalveNix.BusinessObjects.MMUser
    Dim uid As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sMessage As String
        ' Page objects are per request, so method, uid and usr are filled again on each request.
        method = Request.QueryString("method")

        Select Case method
            Case "view"
                lblTitle.Text = "View User"
                cmdSubmit.Text = "Done"
            Case "delete"
                lblTitle.Text = "Delete User"
                cmdSubmit.Text = "Delete"
            Case "add"
                lblTitle.Text = "Add User"
                cmdSubmit.Text = "Add"
            Case "edit"
                lblTitle.Text = "Edit User"
                cmdSubmit.Text = "Edit"
        End Select

        ' A missing uid is Nothing, which equals "" in VB string comparison, so it becomes 0. A
        ' value such as "7" gives 7, and non-numeric text makes CInt throw.
        If Request.QueryString("uid") <> "" Then
            uid = CInt(Request.QueryString("uid"))
        Else
            uid = 0
        End If


        If Not IsPostBack Then
            BindFields()
        Else
            usr = New TalveNix.BusinessObjects.MMUser(uid)
            If method = "add" Then
                ' For a taken username, Response.Redirect ends the response here, so nothing is
                ' saved.
                If usr.NameIsTaken(txtUsername.Text) Then
                    sMessage = "ERROR: that username is already taken"
                    Response.Redirect("users.aspx?message=" & sMessage)
                End If
            End If
            ' A view postback matches neither this branch nor delete, so it goes straight back to
            ' users.aspx with an empty message.
            If method = "add" Or method = "edit" Then
                usr.Username = txtUsername.Text
                usr.FirstName = txtFirstName.Text
                usr.LastName = txtLastName.Text
                usr.Email = txtEmail.Text
                ' The "select a role..." entry carries value 0, so leaving it selected stores
                ' RoleId 0.
                usr.RoleId = CInt(lstRoles.SelectedValue)
                ' A blank password box leaves the stored password as it is, so an edit need not
                ' retype it.
                If txtPassword.Text <> "" Then
                    usr.Password = txtPassword.Text
                End If

                If usr.Save Then
                    sMessage = "User " & txtUsername.Text & " saved successfully"
                Else
                    sMessage = "ERROR saving user"
                End If

            ElseIf method = "delete" Then
                If usr.Delete Then
                    sMessage = "User " & txtUsername.Text & " deleted successfully"
                Else
                    sMessage = "ERROR deleting user"
                End If
            End If
            'i.e. concat the message on to the url and redirect
            Response.Redirect("users.aspx?message=" & Server.UrlEncode(sMessage))
        End If
    End Sub

    Private Sub BindFields()
        Dim li As ListItem
        ' The drop-down is filled on the first request only, and its items then carry over to the
        ' postback for reading SelectedValue.
        Dim rl As New BusinessObjects.MZRole
        lstRoles.DataSource = rl.GetRoleList
        lstRoles.DataTextField = "Name"
        lstRoles.DataValueField = "Id"
        lstRoles.DataBind()
        ' Items.Add places the placeholder after the bound roles. Its value 0 cannot clash with a
        ' role Id as long as Ids are positive.
        li = New ListItem("select a role...")
        li.Value = 0
        lstRoles.Items.Add(li)
        ' Each of the four known methods loads the user, so only an unrecognised method leaves the
        ' boxes empty.
        If method = "view" Or method = "edit" Or method = "delete" Or method = "add" Then
            usr = New TalveNix.BusinessObjects.MMUser(uid)
            txtUsername.Text = usr.Username
            txtPassword.Text = usr.Password
            txtFirstName.Text = usr.FirstName
            txtLastName.Text = usr.LastName
            txtEmail.Text = usr.Email
            'only select the role if the user has been assigned one
            If usr.RoleId > 0 Then
                lstRoles.SelectedValue = usr.RoleId
            Else
                lstRoles.SelectedValue = 0
            End If
        End If

        'disable stuff
        If method = "delete" Or method = "view" Then
            ' In delete and view mode every input is disabled, so the page only displays the user
            ' before the button is pressed.
            txtUsername.Enabled = False
            txtPassword.Enabled = False
            txtFirstName.Enabled = False
            txtLastName.Enabled = False
            txtEmail.Enabled = False
            lstRoles.Enabled = False
        End If

    End Sub
End Class
