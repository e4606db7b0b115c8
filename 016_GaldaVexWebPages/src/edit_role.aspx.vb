Imports System.Security
Imports System.Web.UI.WebControls
Imports GaldaVex.BusinessObjects.MBCommon

Public Class edit_role
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents cmdSubmit As System.Web.UI.WebControls.Button
    Protected WithEvents txtName As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents txtDesc As System.Web.UI.WebControls.TextBox

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The page object is rebuilt on every request, so these are re-read from the query string on
    ''' each load, postbacks included.
    ''' </summary>
    Dim method As String
    Dim r As BusinessObjects.MBRole
    Dim rid As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim msg As String
        ' get method for adding, editing, deleting

        method = Request.QueryString("method")

        ' Any other method value keeps the page's default title and button text; on postback
        ' nothing is saved and the redirect carries an empty message.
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

        ' if rid is not passed, that's ok--- but any user method that requires rid will redirect back to roles page
        If Request.QueryString("rid") <> "" Then
            ' A non-numeric rid makes CType throw.
            rid = CType(Request.QueryString("rid"), Integer)
        Else
            rid = 0 'presumably adding this one
        End If

        ' On postback the text boxes already hold the posted values; binding again would overwrite
        ' the user's edits with the stored role.
        If IsPostBack = False Then
            ' fill form
            BindFields()
        Else
            r = New BusinessObjects.MBRole(rid)

            ' check if name is taken
            If method = "add" Then
                If r.NameIsTaken(txtName.Text) = True Then
                    msg = "ERROR: that role name is already taken"
                    ' Response.Redirect ends the response here, so a taken name never reaches the
                    ' save below.
                    Response.Redirect("roles.aspx?message=" & Server.UrlEncode(msg))
                End If
            End If
            ' now save changes based on method
            If method = "add" Or method = "edit" Then
                r.Name = txtName.Text
                r.Description = txtDesc.Text

                If r.Save = True Then
                    msg = "Role " & txtName.Text & " saved successfully"
                Else
                    msg = "ERROR saving role"
                End If
            ElseIf method = "delete" Then
                If r.Delete = True Then
                    msg = "Role " & txtName.Text & " deleted successfully"
                Else
                    msg = "ERROR deleting role"
                End If
            End If
            Response.Redirect("roles.aspx?message=" & Server.UrlEncode(msg))
        End If
    End Sub

    Private Sub BindFields()
        ' bind the fields on the page
        If method = "edit" Or method = "delete" Then
            r = New BusinessObjects.MBRole(rid)
            txtName.Text = r.Name
            txtDesc.Text = r.Description
        End If
        If method = "delete" Then
            ' Delete shows the role read-only; only the button acts.
            txtName.Enabled = False
            txtDesc.Enabled = False
        End If
    End Sub

End Class
