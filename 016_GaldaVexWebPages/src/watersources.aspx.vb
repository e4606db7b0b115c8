Imports GaldaVex.BusinessObjects

' Water sources list: edit_ws.aspx comes back here with ?message= after each add, edit or delete.
Public Class watersources
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents dgWaterSources As System.Web.UI.WebControls.DataGrid

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        dgWaterSources.DataSource = New WaterSource().GetWaterSourceList()
        dgWaterSources.DataBind()
    End Sub

End Class
