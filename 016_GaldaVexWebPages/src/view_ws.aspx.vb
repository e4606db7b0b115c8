Imports GaldaVex.BusinessObjects

' One water source's samples: edit_sample.aspx comes back here with ?wsid=&message= after each
' add, edit or delete.
Public Class view_ws
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents hlAddSample As System.Web.UI.WebControls.HyperLink
    Protected WithEvents dgSamples As System.Web.UI.WebControls.DataGrid

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        hlAddSample.NavigateUrl = "edit_sample.aspx?method=add&wsid=" & Request.QueryString("wsid")
        dgSamples.DataSource = New Sample().GetSampleListByLocation(CInt(Request.QueryString("wsid")))
        dgSamples.DataBind()
    End Sub

End Class
