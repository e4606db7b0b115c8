Imports System.Data.OleDb
Imports System.Web

Public Class prospects
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents hlAddProspect As System.Web.UI.WebControls.HyperLink
    Protected WithEvents dgProspects As System.Web.UI.WebControls.DataGrid

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Request.QueryString("message") <> "" Then
            lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        End If

        Dim prospectList As ArrayList
        Dim prospect As New TalveNix.BusinessObjects.Prospect

        prospectList = prospect.GetProspectList

        dgProspects.DataSource = prospectList
        dgProspects.DataBind()

    End Sub

End Class
