Imports GaldaVex.BusinessObjects

' Roles list: edit_role.aspx comes back here with ?message= after each add, edit or delete.
Public Class roles
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents dgRoles As System.Web.UI.WebControls.DataGrid

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        dgRoles.DataSource = New MBRole().GetRoleList()
        dgRoles.DataBind()
    End Sub

End Class
