Imports System.Data.OleDb
Imports System.Web

''' <summary>
''' Adds, edits or deletes one role, chosen by the "method" and "rid" query-string values, then
''' sends the browser back to roles.aspx with a status message. Every request first sets the title
''' and button caption from method and parses rid. The first request fills the form through
''' BindFields. The submit postback builds an MZRole for rid, applies the chosen action, and
''' redirects with the result. BindFields reads the method and rid fields, so Page_Load must set
''' them before calling it.
''' </summary>
Public Class edit_role
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents txtName As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDesc As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdSubmit As System.Web.UI.WebControls.Button

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' A new page object serves each request, so these fields are reset and refilled from the query
    ''' string every time.
    ''' </summary>
    Dim method As String
    Dim r As BusinessObjects.MZRole
    Dim rid As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim sMessage As String

        method = Request.QueryString("method")

        ' If method is absent or unrecognised, the title and button caption are left unchanged.
        Select Case method
            Case "delete"
                lblTitle.Text = "Delete Role"
                cmdSubmit.Text = "Delete"
            Case "add"
                lblTitle.Text = "Add Role"
                cmdSubmit.Text = "Add"
            Case "edit"
                lblTitle.Text = "Edit Role"
                cmdSubmit.Text = "Edit"
        End Select

        ' A missing rid is Nothing, which VB treats as equal to "", so it also gives 0. A value
        ' such as "12" gives 12, and a non-numeric value makes CInt throw.
        If Request.QueryString("rid") <> "" Then
            rid = CInt(Request.QueryString("rid"))
        Else
            rid = 0
        End If

        If Not IsPostBack Then
            'here we just have a link from roles list
            BindFields()
        Else
            ' On postback the role is rebuilt from rid, and the typed-in text is applied to it.
            r = New BusinessObjects.MZRole(rid)
            If method = "add" Then
                If r.NameIsTaken(txtName.Text) Then
                    sMessage = "ERROR: that role name is already taken"
                    ' Response.Redirect ends the response here, so a taken name never reaches the
                    ' Save below.
                    Response.Redirect("roles.aspx?message=" & sMessage)
                End If
            End If
            If method = "add" Or method = "edit" Then
                r.Name = txtName.Text
                r.Description = txtDesc.Text

                ' Save and Delete report success as a Boolean, which selects the message text.
                If r.Save Then
                    sMessage = "Role " & txtName.Text & " saved successfully"
                Else
                    sMessage = "ERROR saving role"
                End If

            ElseIf method = "delete" Then
                If r.Delete Then
                    sMessage = "Role " & txtName.Text & " deleted successfully"
                Else
                    sMessage = "ERROR deleting role"
                End If
            End If
            'i.e. concat the message on to the url and redirect
            Response.Redirect("roles.aspx?message=" & Server.UrlEncode(sMessage))
        End If
    End Sub

    Private Sub BindFields()

        ' In add mode the boxes stay empty, so a new role starts blank.
        If method = "edit" Or method = "delete" Then
            r = New BusinessObjects.MZRole(rid)
            txtName.Text = r.Name
            txtDesc.Text = r.Description
        End If

        If method = "delete" Then
            'disable stuff
            txtName.Enabled = False
            ' Delete mode shows the current values read-only, so the button only confirms the
            ' removal.
            txtDesc.Enabled = False
        End If

    End Sub
End Class
