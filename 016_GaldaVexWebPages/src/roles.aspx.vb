Imports GaldaVex.BusinessObjects

''' <summary>
''' Lists the roles, with the message edit_role sends back and links to edit_role.
''' </summary>
Public Class roles
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents tblRoles As System.Web.UI.WebControls.Table

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))

        Dim r As MBRole
        For Each r In New MBRole().GetRoleList()
            Dim row As System.Web.UI.WebControls.TableRow = AddRow(tblRoles, r.Name, r.Description)
            AddLink(row, "Edit", "edit_role.aspx?method=edit&rid=" & r.Id)
            AddLink(row, "Delete", "edit_role.aspx?method=delete&rid=" & r.Id)
        Next
    End Sub

End Class
