Imports System.Web

' Users list: edit_user.aspx comes back here with ?message= after each add, edit or delete.
Public Class users
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents hlAddUser As System.Web.UI.WebControls.HyperLink
    Protected WithEvents dgUsers As System.Web.UI.WebControls.DataGrid

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A missing parameter compares equal to "" under VB's <>, so the label keeps its default
        ' text.
        If Request.QueryString("message") <> "" Then
            lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        End If

        Dim usr As New TalveNix.BusinessObjects.MMUser
        ' The list is fetched and bound on every load, postbacks included, so edits made elsewhere
        ' appear at once.
        dgUsers.DataSource = usr.GetUserList
        dgUsers.DataBind()

    End Sub

End Class
