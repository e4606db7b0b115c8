''' <summary>
''' Collects a donor's name, address, contact, gift and card details on a postback and saves them as
''' a Prospect business object. cmdSubmit_Click copies each control's value into a new Prospect and
''' calls Save. On success it redirects back to this page with a message in the query string, and
''' Page_Load then shows that message in lblMessage. If saving throws, the handler writes the error
''' text to the same label instead of redirecting.
''' </summary>
Public Class signup
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' These are declared WithEvents so that handlers such as cmdSubmit_Click can bind with
    ''' Handles, and ASP.NET assigns each field the control whose ID matches its name.
    ''' </summary>
    Protected WithEvents txtZip As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDaytimePhone As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtEmailAddress As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtGiftAmount As System.Web.UI.WebControls.TextBox
    Protected WithEvents cboCreditCard As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtState As System.Web.UI.WebControls.TextBox
    Protected WithEvents cboExpDateMonth As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cboExpDateYear As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtAccountNumber As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
    Protected WithEvents cmdSubmit As System.Web.UI.WebControls.Button

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Protected WithEvents txtLastName As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtFirstName As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtMiddleInitial As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtCountry As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtCity As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAddress As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtApartment As System.Web.UI.WebControls.TextBox

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Request.QueryString("message") <> "" Then
            lblMessage.Text = Server.HtmlEncode(Request.QueryString("message"))
        End If

    End Sub

    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        Dim objProspect As New TalveNix.BusinessObjects.Prospect

        With objProspect
            .AccountNumber = txtAccountNumber.Text
            .Address = txtAddress.Text
            .Apartment = txtApartment.Text
            .City = txtCity.Text
            .Country = txtCountry.Text
            .CreditCard = cboCreditCard.SelectedValue
            ' DataComplete is set to True whatever the fields contain, since nothing here checks
            ' them.
            .DataComplete = True
            .DaytimePhone = txtDaytimePhone.Text
            .EmailAddress = txtEmailAddress.Text
            ' CInt runs before the Try, so a non-numeric selection throws out of the handler
            ' rather than reaching lblMessage.
            .ExpDateMonth = CInt(cboExpDateMonth.SelectedValue)
            .ExpDateYear = CInt(cboExpDateYear.SelectedValue)
            .FirstName = txtFirstName.Text
            .GiftAmount = txtGiftAmount.Text
            .LastName = txtLastName.Text
            ' The current time is stored as text, formatted by the server's current culture.
            .LastUpdateDate = CStr(Now())
            .MiddleInitial = txtMiddleInitial.Text
            .State = txtState.Text
            .Zip = txtZip.Text

            Try
                objProspect.Save()

                ' Redirecting produces a fresh GET, so refreshing the page afterwards doesn't
                ' resubmit the form.
                Response.Redirect("signup.aspx?message=" & "Data saved successfully.")
            Catch ex As Exception
                ' Without a redirect, view state keeps the entered values so the user can correct
                ' them and resubmit.
                lblMessage.Text = "ERROR saving data: " & ex.Message
            End Try

        End With
    End Sub

End Class
