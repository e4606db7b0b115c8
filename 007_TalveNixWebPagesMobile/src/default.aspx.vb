''' <summary>
''' A browser-aware mobile page that lets a visitor pick a gallery, then browse its paintings, and
''' also collects a signup record. Page_Load first sends Pocket IE and IE browsers to a separate
''' page. When the galleries form is activated, its selection list is rebuilt. Choosing a gallery
''' sets gid, clears pid and switches to the painting form. BindFields_frmPainting turns those two
''' ids into a paintings list and an image with labels, and runs both when that form is activated
''' and after each painting pick. The signup command copies every input into a Prospect, saves it,
''' and on success resets the inputs.
''' </summary>
Public Class _default
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents frmWelcome As System.Web.UI.MobileControls.Form
    Protected WithEvents frmHelp As System.Web.UI.MobileControls.Form
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Image2 As System.Web.UI.MobileControls.Image
    Protected WithEvents Label4 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link3 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link4 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link5 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link6 As System.Web.UI.MobileControls.Link
    Protected WithEvents Label5 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link7 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link8 As System.Web.UI.MobileControls.Link
    Protected WithEvents frmGalleries As System.Web.UI.MobileControls.Form
    Protected WithEvents frmSignup As System.Web.UI.MobileControls.Form
    Protected WithEvents Link9 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link11 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link12 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link10 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link13 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link14 As System.Web.UI.MobileControls.Link
    Protected WithEvents Image3 As System.Web.UI.MobileControls.Image
    Protected WithEvents Image4 As System.Web.UI.MobileControls.Image
    Protected WithEvents Image5 As System.Web.UI.MobileControls.Image
    Protected WithEvents Label9 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label10 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label11 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label12 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label13 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link15 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link16 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link17 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link18 As System.Web.UI.MobileControls.Link
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label6 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label7 As System.Web.UI.MobileControls.Label
    ''' <summary>
    ''' Filled by frmGalleries_Activate, with a "select..." entry of value 0 placed ahead of the
    ''' real galleries, whose values are gallery ids.
    ''' </summary>
    Protected WithEvents lstGalleries As System.Web.UI.MobileControls.SelectionList
    Protected WithEvents frmPainting As System.Web.UI.MobileControls.Form
    Protected WithEvents Label8 As System.Web.UI.MobileControls.Label
    Protected WithEvents Image6 As System.Web.UI.MobileControls.Image
    Protected WithEvents Link19 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link20 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link21 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link22 As System.Web.UI.MobileControls.Link
    Protected WithEvents lblGallery As System.Web.UI.MobileControls.Label
    Protected WithEvents imgMain As System.Web.UI.MobileControls.Image
    Protected WithEvents Image1 As System.Web.UI.MobileControls.Image
    Protected WithEvents cmdSelectGallery As System.Web.UI.MobileControls.Command
    Protected WithEvents lblPainting As System.Web.UI.MobileControls.Label
    Protected WithEvents lblPainter As System.Web.UI.MobileControls.Label
    Protected WithEvents lblDates As System.Web.UI.MobileControls.Label
    ''' <summary>
    ''' Filled by BindFields_frmPainting for the current gid, with the same value-0 "select..."
    ''' first entry followed by painting ids.
    ''' </summary>
    Protected WithEvents lstPaintings As System.Web.UI.MobileControls.SelectionList
    Protected WithEvents cmdSelectPainting As System.Web.UI.MobileControls.Command
    Protected WithEvents txtFirstName As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label14 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtLastName As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label15 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtMiddleInitial As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label16 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtAddress As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label17 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtApartment As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label18 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtCity As System.Web.UI.MobileControls.TextBox
    Protected WithEvents txtGiftAmount As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label19 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label20 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtDaytimePhone As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label21 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtCountry As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label22 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtZip As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label23 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtState As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label24 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label25 As System.Web.UI.MobileControls.Label
    Protected WithEvents txtAccountNumber As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Label26 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label27 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label28 As System.Web.UI.MobileControls.Label
    Protected WithEvents lstCreditCard As System.Web.UI.MobileControls.SelectionList
    Protected WithEvents cmdSubmitSignup As System.Web.UI.MobileControls.Command
    Protected WithEvents lblMessage As System.Web.UI.MobileControls.Label
    Protected WithEvents txtEmailAddress As System.Web.UI.MobileControls.TextBox
    Protected WithEvents lstExpDateMonth As System.Web.UI.MobileControls.SelectionList
    Protected WithEvents lstExpDateYear As System.Web.UI.MobileControls.SelectionList
    Protected WithEvents StyleSheet1 As System.Web.UI.MobileControls.StyleSheet

#End Region

    ''' <summary>
    ''' InitializeComponent is empty here, so this only keeps the designer's required call in place.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#Region " Module Variables"

    ''' <summary>
    ''' Gallery id and painting id that drive BindFields_frmPainting; 0 means nothing chosen. They
    ''' are instance fields, so each request starts with both at 0 until a handler in that request
    ''' assigns them.
    ''' </summary>
    Private gid, pid As Integer

#End Region

#Region " Page Methods"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim deviceinfo As System.Web.Mobile.MobileCapabilities
        ' The browser object from the request is taken as MobileCapabilities so that HasCapability
        ' can test the "Browser" capability against a given name.
        deviceinfo = Request.Browser
        ' VB's Or evaluates both tests before combining them. A match on either browser name
        ' triggers the redirect.
        If deviceinfo.HasCapability("Browser", "Pocket IE") _
        Or deviceinfo.HasCapability("Browser", "IE") Then
            ' Response.Redirect(url) ends the current response by default, so nothing after this
            ' runs for those browsers.
            Response.Redirect("/MM_MobileWebSite/ppc/default_ppc.aspx")
        End If

    End Sub

    ''' <summary>
    ''' Runs whenever frmPainting becomes the active form, so the list and image reflect whatever
    ''' gid and pid hold at that point.
    ''' </summary>
    Private Sub frmPainting_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmPainting.Activate

        BindFields_frmPainting()

    End Sub

    ''' <summary>
    ''' The list is cleared and rebuilt on every activation, which keeps it from accumulating
    ''' duplicate entries across visits to this form.
    ''' </summary>
    Private Sub frmGalleries_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmGalleries.Activate

        Dim gc As BusinessObjects.Gallery
        Dim gcol As ArrayList
        Dim item As Web.UI.MobileControls.MobileListItem

        gc = New BusinessObjects.Gallery
        gcol = gc.GetGalleryList
        lstGalleries.Items.Clear()

        item = New Web.UI.MobileControls.MobileListItem
        ' The placeholder's value 0 acts as the "no gallery" choice. Picking it gives gid = 0, and
        ' BindFields_frmPainting then skips the gallery branch.
        item.Value = 0
        item.Text = "select..."
        lstGalleries.Items.Add(item)

        Dim j As BusinessObjects.Gallery
        For Each j In gcol

            item = New Web.UI.MobileControls.MobileListItem
            item.Value = j.Id
            ' The shown text joins number and name with a space; for example, Number 3 and Name
            ' "Dutch" show as "3 Dutch". The id stays in Value.
            item.Text = j.Number & " " & j.Name
            lstGalleries.Items.Add(item)
        Next

    End Sub

    Private Sub cmdSelectGallery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectGallery.Click

        Dim item As Web.UI.MobileControls.MobileListItem

        ' SelectedIndex indexes straight into Items, so index 0 returns the "select..." entry and
        ' higher indexes return galleries in GetGalleryList order.
        item = lstGalleries.Items(lstGalleries.SelectedIndex)
        gid = CInt(item.Value)
        ' Clearing pid makes the painting form show the gallery's own image and label, not a
        ' painting left over from an earlier pick.
        pid = 0
        ' Switching ActiveForm is how this page moves between forms; frmPainting's Activate
        ' handler then does the binding.
        ActiveForm = frmPainting

    End Sub

    Private Sub cmdSelectPainting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectPainting.Click

        Dim item As Web.UI.MobileControls.MobileListItem

        item = lstPaintings.Items(lstPaintings.SelectedIndex)
        ' The chosen painting id is stored before rebinding, so the pid > 0 branch below shows
        ' this painting. Picking "select..." gives 0, and the gallery image is shown when gid is
        ' set.
        pid = CInt(item.Value)
        BindFields_frmPainting()

    End Sub

    ''' <summary>
    ''' Works in two independent steps: gid &gt; 0 rebuilds the header and paintings list, then pid
    ''' &gt; 0 shows a painting, or else the gallery loaded in step one is shown.
    ''' </summary>
    Private Sub BindFields_frmPainting()

        Dim gc As BusinessObjects.Gallery

        ' With gid at 0 no Gallery is built, gc stays Nothing, and the list and gallery label are
        ' left unchanged.
        If gid > 0 Then
            gc = New BusinessObjects.Gallery(gid)
            lblGallery.Text = "Gallery " & gc.Number
            ' Clearing before adding keeps repeated binds, on activation and after each painting
            ' pick, from duplicating entries.
            lstPaintings.Items.Clear()

            Dim item As Web.UI.MobileControls.MobileListItem
            item = New Web.UI.MobileControls.MobileListItem
            item.Value = 0
            item.Text = "select..."
            lstPaintings.Items.Add(item)

            Dim j As BusinessObjects.Painting
            For Each j In gc.Paintings
                item = New Web.UI.MobileControls.MobileListItem
                item.Value = j.Id
                item.Text = j.Number & " " & j.Title
                lstPaintings.Items.Add(item)
            Next
        End If


        ' pid takes precedence over the gallery view, and the painting branch does not need gid. A
        ' positive pid alone is enough to fill the image and all three labels.
        If pid > 0 Then
            Dim pc As BusinessObjects.Painting
            pc = New BusinessObjects.Painting(pid)

            imgMain.AlternateText = pc.Title
            ' The stored image name has every ".jpg" replaced with ".gif" before it is joined to
            ' the images folder. For example, "p12.jpg" gives "/MM_MobileWebSite/images/p12.gif".
            imgMain.ImageUrl = "/MM_MobileWebSite/images/" & pc.MainImage.Replace(".jpg", ".gif")
            lblPainting.Text = pc.Title
            lblPainter.Text = pc.Painter
            lblDates.Text = pc.Dates
        ElseIf Not gc Is Nothing Then
            imgMain.AlternateText = "Gallery " & gc.Number
            imgMain.ImageUrl = "/MM_MobileWebSite/images/" & gc.MainImage.Replace(".jpg", ".gif")
            ' Only lblPainting is overwritten in this branch; lblPainter and lblDates keep
            ' whatever text they already had.
            lblPainting.Text = "Gallery " & gc.Number
        End If

    End Sub

    Private Sub cmdSubmitSignup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmitSignup.Click

        ' Each property is copied from its input as entered, without checks here. DataComplete is
        ' always True, and LastUpdateDate is the server's current local time.
        Dim pc As New BusinessObjects.Prospect
        pc.AccountNumber = txtAccountNumber.Text
        pc.Address = txtAddress.Text
        pc.Apartment = txtApartment.Text
        pc.City = txtCity.Text
        pc.Country = txtCountry.Text
        ' The credit card and expiry fields take the Value of the selected list item, not its
        ' displayed text.
        pc.CreditCard = lstCreditCard.Selection.Value
        pc.DataComplete = True
        pc.DaytimePhone = txtDaytimePhone.Text
        pc.EmailAddress = txtEmailAddress.Text
        pc.ExpDateMonth = lstExpDateMonth.Selection.Value
        pc.ExpDateYear = lstExpDateYear.Selection.Value
        pc.FirstName = txtFirstName.Text
        pc.GiftAmount = txtGiftAmount.Text
        pc.LastName = txtLastName.Text
        pc.LastUpdateDate = Now
        pc.MiddleInitial = txtMiddleInitial.Text
        pc.State = txtState.Text
        pc.Zip = txtZip.Text

        ' The form switch, the clearing and the success message run only if Save returns without
        ' throwing. Any exception skips them and leaves every input as the user typed it.
        Try
            pc.Save()
            ActiveForm = frmSignup
            ClearSignupForm()
            lblMessage.Text = "Data saved successfully."
        Catch ex As Exception
            ' The exception's message is shown on lblMessage so the user sees why the save failed.
            lblMessage.Text = "ERROR saving data: " & ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Resets each signup input in place: text boxes become empty and the three selection lists
    ''' return to their first item.
    ''' </summary>
    Private Sub ClearSignupForm()

        txtFirstName.Text = ""
        txtLastName.Text = ""
        txtMiddleInitial.Text = ""
        txtAddress.Text = ""
        txtApartment.Text = ""
        txtCity.Text = ""
        txtState.Text = ""
        txtZip.Text = ""
        txtCountry.Text = ""
        txtDaytimePhone.Text = ""
        txtEmailAddress.Text = ""
        txtGiftAmount.Text = ""
        ' Index 0 is whichever item the list holds first.
        lstCreditCard.SelectedIndex = 0
        lstExpDateMonth.SelectedIndex = 0
        lstExpDateYear.SelectedIndex = 0
        txtAccountNumber.Text = ""

    End Sub

#End Region

End Class
