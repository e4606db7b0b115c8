Imports System.Web

' Roles list: edit_role.aspx comes back here with ?message= after each add, edit or delete.
Public Class roles
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents hlAddRole As System.Web.UI.WebControls.HyperLink
    Protected WithEvents dgRoles As System.Web.UI.WebControls.DataGrid

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' VB's <> treats Nothing as equal to an empty string, so a missing message parameter
        ' leaves the label unchanged.
        If Request.QueryString("message") <> "" Then
            lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        End If

        Dim role As New BusinessObjects.MZRole
        ' The grid is rebound on every load, postbacks included, so it shows the current list.
        dgRoles.DataSource = role.GetRoleList
        dgRoles.DataBind()

    End Sub

End Class
