Imports GaldaVex.BusinessObjects

''' <summary>
''' Shows one water source and its samples, with the message edit_sample sends back and links to
''' edit_sample.
''' </summary>
Public Class view_ws
    Inherits System.Web.UI.Page

    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblName As System.Web.UI.WebControls.Label
    Protected WithEvents lblLocation As System.Web.UI.WebControls.Label
    Protected WithEvents imgWS As System.Web.UI.WebControls.Image
    Protected WithEvents lnkAddSample As System.Web.UI.WebControls.HyperLink
    Protected WithEvents tblSamples As System.Web.UI.WebControls.Table

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))

        Dim wsid As Integer = CType(Request.QueryString("wsid"), Integer)
        Dim ws As New WaterSource(wsid)
        lblName.Text = Server.HtmlEncode(ws.Name)
        lblLocation.Text = Server.HtmlEncode(ws.Location & " (" & ws.Latitude & ", " & ws.Longitude & ")")
        If ws.ImageName <> String.Empty Then
            imgWS.ImageUrl = "uploadimages/" & ws.ImageName
        Else
            imgWS.Visible = False
        End If
        lnkAddSample.NavigateUrl = "edit_sample.aspx?method=add&wsid=" & wsid

        If ws.Samples Is Nothing Then Return
        Dim s As Sample
        For Each s In ws.Samples
            Dim row As System.Web.UI.WebControls.TableRow = AddRow(tblSamples, s.SampleDate, CStr(s.Temperature), CStr(s.pH), _
                CStr(s.Ammonia), CStr(s.Nitrate), CStr(s.Nitrite), s.Notes)
            AddLink(row, "View", "edit_sample.aspx?method=view&sid=" & s.Id & "&wsid=" & wsid)
            AddLink(row, "Edit", "edit_sample.aspx?method=edit&sid=" & s.Id & "&wsid=" & wsid)
            AddLink(row, "Delete", "edit_sample.aspx?method=delete&sid=" & s.Id & "&wsid=" & wsid)
        Next
    End Sub

End Class
