' Stand-in for the simple controls of System.Web.UI.MobileControls (System.Web.Mobile.dll, empty in
' Mono), over ordinary WebControls: Label, Link, Image, TextBox, Command and StyleSheet.
Imports System.Web.UI

Namespace System.Web.UI.MobileControls

    Public Class Label
        Inherits Global.System.Web.UI.WebControls.Label
    End Class

    Public Class Image
        Inherits Global.System.Web.UI.WebControls.Image
    End Class

    Public Class TextBox
        Inherits Global.System.Web.UI.WebControls.TextBox
    End Class

    Public Class Command
        Inherits Global.System.Web.UI.WebControls.Button
    End Class

    ' A NavigateUrl "#formId" links to that form of the same MobilePage.
    Public Class Link
        Inherits Global.System.Web.UI.WebControls.HyperLink

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim url As String = NavigateUrl
            If url.StartsWith("#") Then NavigateUrl = "?" & MobilePage.FormKey & "=" & url.Substring(1)
            MyBase.Render(writer)
            NavigateUrl = url
        End Sub
    End Class

    ' Holds the page's styles; renders nothing itself.
    Public Class StyleSheet
        Inherits Control

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        End Sub
    End Class

End Namespace
