Imports System.Web.Mobile
Imports System.Web.Configuration


''' <summary>
''' Entry page for the desktop site. It sends handheld browsers to the matching site.
''' </summary>
Public Class defaultPage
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If CBool(Request.Browser("IsMobileDevice")) Then
            ' Redirect ends the response, so the Pocket PC check below never runs for mobile
            ' devices.
            Response.Redirect("/MM_MobileWebSite/default.aspx")
        Else
            Dim Caps As MobileCapabilities
            ' DirectCast throws if the browser object is not a MobileCapabilities instance.
            Caps = DirectCast(Request.Browser, MobileCapabilities)
            ' And evaluates both checks. Only IE on WinCE goes to the Pocket PC page. All other
            ' browsers stay here.
            If Caps.HasCapability("Browser", "IE") And _
               Caps.HasCapability("Platform", "WinCE") Then

                Response.Redirect("/MM_MobileWebSite/ppc/default_ppc.aspx")
            End If
        End If

    End Sub
End Class
