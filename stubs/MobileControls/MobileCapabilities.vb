' Stand-in for System.Web.Mobile.MobileCapabilities of ASP.NET's mobile controls (System.Web.Mobile.dll,
' empty in Mono): what Request.Browser returns, the browser's capabilities with IsMobileDevice
' decided from the User-Agent. MobileCapabilitiesModule (named in web.config) puts it in place of
' Mono's HttpBrowserCapabilities, as ASP.NET's browser configuration does.
Imports System.Collections
Imports System.Text.RegularExpressions
Imports System.Web

Namespace System.Web.Mobile

    Public Class MobileCapabilities
        Inherits Global.System.Web.HttpBrowserCapabilities

        Private Shared ReadOnly MobileAgent As New Regex("Mobile|Windows CE|PPC|Smartphone|Android|iPhone|iPod|BlackBerry|Symbian|Opera Mini|Palm|UP\.Browser|Nokia|WAP", RegexOptions.IgnoreCase)

        Public Sub New(ByVal request As HttpRequest)
            Dim caps As New Hashtable(StringComparer.OrdinalIgnoreCase)
            For Each entry As DictionaryEntry In request.Browser.Capabilities
                caps(entry.Key) = entry.Value
            Next
            caps("IsMobileDevice") = MobileAgent.IsMatch(request.UserAgent & "").ToString()
            Capabilities = caps
        End Sub

        ' True when the capability named delegateName equals optionalParameter (case ignored).
        Public Function HasCapability(ByVal delegateName As String, ByVal optionalParameter As String) As Boolean
            Return String.Compare(Me(delegateName), optionalParameter, True) = 0
        End Function

    End Class

    Public Class MobileCapabilitiesModule
        Implements IHttpModule

        Public Sub Init(ByVal app As HttpApplication) Implements IHttpModule.Init
            AddHandler app.BeginRequest, Sub(sender As Object, e As EventArgs) app.Request.Browser = New MobileCapabilities(app.Request)
        End Sub

        Public Sub Dispose() Implements IHttpModule.Dispose
        End Sub

    End Class

End Namespace
