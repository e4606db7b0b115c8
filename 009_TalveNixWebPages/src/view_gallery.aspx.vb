''' <summary>
''' Admin page showing one gallery's fields, its paintings and a link to add a painting.
''' </summary>
Public Class view_gallery
    Inherits System.Web.UI.Page

    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents lblNumber As System.Web.UI.WebControls.Label
    Protected WithEvents lblName As System.Web.UI.WebControls.Label
    Protected WithEvents lblMainImage As System.Web.UI.WebControls.Label
    Protected WithEvents lblSmallImage As System.Web.UI.WebControls.Label
    Protected WithEvents dgPaintings As System.Web.UI.WebControls.DataGrid
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents hlAddPainting As System.Web.UI.WebControls.HyperLink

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

    Private gid As Integer
    ''' <summary>
    ''' Set only in BindFields, so this is Nothing on postbacks.
    ''' </summary>
    Private objGallery As BusinessObjects.Gallery

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not Request.QueryString("gid") = "" Then
            ' gid is read on every request, including postbacks. CInt throws if gid is not
            ' numeric.
            gid = CInt(Request.QueryString("gid"))
        Else
            ' A missing gid gives 0, which is passed to the Gallery constructor as it is.
            gid = 0
        End If
        ' Fields are bound only on the first request. On postback the controls keep their values
        ' from view state.
        If Not IsPostBack Then

            Call BindFields()

        End If

    End Sub


    Private Sub BindFields()
        objGallery = New BusinessObjects.Gallery(gid)
        Me.lblNumber.Text = objGallery.Number
        Me.lblName.Text = objGallery.Name
        Me.lblMainImage.Text = objGallery.MainImage
        Me.lblSmallImage.Text = objGallery.SmallImage
        ' The grid binds whatever collection Paintings returns.
        Me.dgPaintings.DataSource = objGallery.Paintings
        Me.dgPaintings.DataBind()

        ' The add link passes this gallery's id so the new painting belongs to it. The path is
        ' absolute under /MM_WebSite.
        Me.hlAddPainting.NavigateUrl = "/MM_WebSite/admin/edit_painting.aspx?method=add" & _
        "&gid=" & objGallery.Id
    End Sub


End Class
