Imports GaldaVex.BusinessObjects

''' <summary>
''' Lists the water sources, with the message edit_ws sends back and links to view_ws and edit_ws.
''' </summary>
Public Class watersources
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents tblWaterSources As System.Web.UI.WebControls.Table

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))

        Dim ws As WaterSource
        For Each ws In New WaterSource().GetWaterSourceList()
            Dim row As System.Web.UI.WebControls.TableRow = AddRow(tblWaterSources, ws.Name, ws.Location, ws.Latitude, ws.Longitude)
            AddLink(row, "View", "view_ws.aspx?wsid=" & ws.Id)
            AddLink(row, "Edit", "edit_ws.aspx?method=edit&wsid=" & ws.Id)
            AddLink(row, "Delete", "edit_ws.aspx?method=delete&wsid=" & ws.Id)
        Next
    End Sub

End Class
