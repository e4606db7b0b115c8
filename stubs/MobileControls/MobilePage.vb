' Stand-in for System.Web.UI.MobileControls.MobilePage and Form of ASP.NET's mobile controls
' (System.Web.Mobile.dll, empty in Mono), over an ordinary Page and HtmlForm: the page renders only
' its ActiveForm; the first request shows the first form; a Link to "#formId" or a posted form names
' the form to show; setting ActiveForm raises that form's Activate in the same request.
Imports System.Web.UI

Namespace System.Web.UI.MobileControls

    Public Class MobilePage
        Inherits Global.System.Web.UI.Page

        ' Query string key (from a Link) or hidden field (in a posted form) naming the active form.
        Friend Const FormKey As String = "__ActiveForm"

        Private mActiveForm As Form

        Public Property ActiveForm() As Form
            Get
                If mActiveForm Is Nothing Then mActiveForm = RequestedForm()
                Return mActiveForm
            End Get
            Set(ByVal Value As Form)
                mActiveForm = Value
                Value.OnActivate(EventArgs.Empty)
            End Set
        End Property

        Private Function RequestedForm() As Form
            Dim id As String = If(IsPostBack, Request.Form(FormKey), Request.QueryString(FormKey))
            Dim first As Form = Nothing
            For Each c As Control In Controls
                If TypeOf c Is Form Then
                    If first Is Nothing Then first = c
                    If c.ID = id Then Return c
                End If
            Next
            Return first
        End Function

        ' A form shown on a new request (not a postback) becomes active here, after Page_Load.
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If Not IsPostBack AndAlso mActiveForm Is Nothing Then ActiveForm = RequestedForm()
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<html><head><style>form > * { display: block; margin: 2px 0 }</style></head><body>")
            ActiveForm.RenderControl(writer)
            writer.Write("</body></html>")
        End Sub

    End Class

    Public Class Form
        Inherits Global.System.Web.UI.HtmlControls.HtmlForm

        Public Event Activate As EventHandler

        Protected Friend Overridable Sub OnActivate(ByVal e As EventArgs)
            RaiseEvent Activate(Me, e)
        End Sub

        Protected Overrides Sub RenderChildren(ByVal writer As HtmlTextWriter)
            writer.Write("<input type=""hidden"" name=""" & MobilePage.FormKey & """ value=""" & ID & """ />")
            MyBase.RenderChildren(writer)
        End Sub

    End Class

End Namespace
