Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports GaldaVex.BusinessObjects

Public Class edit_sample
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private method As String
    Private sample As Sample
    Private wsid As Integer
    Private sid As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Get method (view, add, edit, delete) and sample ID
        method = Request.QueryString("method")
        Select Case method
            Case "view"
                lblTitle.Text = "View Sample"
                cmdSubmit.Text = "Done"
            Case "delete"
                lblTitle.Text = "Delete Sample"
                cmdSubmit.Text = "Delete"
            Case "add"
                lblTitle.Text = "Add Sample"
                cmdSubmit.Text = "Add"
            Case "edit"
                lblTitle.Text = "Edit Sample"
                cmdSubmit.Text = "Edit"
        End Select
        If Request.QueryString("sid") <> "" Then
            sid = CType(Request.QueryString("sid"), Integer)
        Else
            sid = 0
        End If


        'Get water source ID
        If Request.QueryString("wsid") <> "" Then
            wsid = CType(Request.QueryString("wsid"), Integer)
        Else
            wsid = 0
        End If

        If Not IsPostBack Then
            'Bind fields for initial view
            BindFields()
        Else
            'If we are adding a sample then create a new one, else create
            'it from the id...
            sample = New Sample(sid)

            If wsid = 0 Then wsid = sample.WaterSourceId


            Dim message As String
            'If we are adding or editing, then update fields
            If method = "add" Or method = "edit" Then
                sample.WaterSourceId = wsid
                sample.SampleDate = txtDate.Text
                sample.Temperature = CType(txtTemp.Text, Decimal)
                sample.pH = CType(lstPh.SelectedValue, Decimal)
                sample.Ammonia = CType(lstAmmonia.SelectedValue, Decimal)
                sample.Nitrate = CType(lstNitrate.SelectedValue, Decimal)
                sample.Nitrite = CType(lstNitrite.SelectedValue, Decimal)
                sample.Notes = txtNotes.Text

                If sample.Save Then
                    message = "Sample saved successfully"
                Else
                    message = "ERROR saving sample"
                End If
            ElseIf method = "delete" Then
                If sample.Delete Then
                    message = "Sample deleted successfully"
                Else
                    message = "ERROR deleting sample"
                End If
            End If

            Response.Redirect("view_ws.aspx?wsid=" & wsid & "&message=" & message)
        End If
    End Sub

#Region "Control binding methods"
    Private Sub BindFields()
        If method = "view" Or method = "edit" Or method = "delete" Then
            sample = New Sample(sid)

            txtDate.Text = sample.SampleDate
            txtTemp.Text = CStr(sample.Temperature)
            lstPh.SelectedValue = Format(sample.pH, "0.0")
            lstAmmonia.SelectedValue = Format(sample.Ammonia, "0.0")
            lstNitrate.SelectedValue = CStr(sample.Nitrate)
            lstNitrite.SelectedValue = Format(sample.Nitrite, "0.0")
            txtNotes.Text = sample.Notes
        End If

        If method = "view" Or method = "delete" Then
            txtDate.Enabled = False
            txtTemp.Enabled = False
            lstPh.Enabled = False
            lstAmmonia.Enabled = False
            lstNitrate.Enabled = False
            lstNitrite.Enabled = False
            txtNotes.Enabled = False
        End If
    End Sub
#End Region
End Class
