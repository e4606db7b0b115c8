Imports System.Data.SqlClient
Imports GaldaVex.BusinessObjects


''' <summary>
''' Lets the signed-in user view and edit their own profile. On the first request, Page_Load calls
''' BindFields, which fills the text boxes from an MBUser built from the current principal's Id.
''' When the form is submitted, cmdSubmit_Click builds a new MBUser from that Id and copies the
''' boxes back onto it. It changes the password only if the old password checks out and the two new
''' entries match, then saves and reports the result in lblMessage.
''' </summary>
Public Class myprofile
   Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

   'This call is required by the Web Form Designer.
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

   End Sub
   Protected WithEvents Image1 As System.Web.UI.WebControls.Image
   Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
   Protected WithEvents Label1 As System.Web.UI.WebControls.Label
   Protected WithEvents txtUsername As System.Web.UI.WebControls.TextBox
   Protected WithEvents Label2 As System.Web.UI.WebControls.Label
   Protected WithEvents txtFirstName As System.Web.UI.WebControls.TextBox
   Protected WithEvents Label3 As System.Web.UI.WebControls.Label
   Protected WithEvents txtLastName As System.Web.UI.WebControls.TextBox
   Protected WithEvents Label4 As System.Web.UI.WebControls.Label
   Protected WithEvents txtEmail As System.Web.UI.WebControls.TextBox
   Protected WithEvents cmdSubmit As System.Web.UI.WebControls.Button
   Protected WithEvents Label5 As System.Web.UI.WebControls.Label
   Protected WithEvents Label6 As System.Web.UI.WebControls.Label
   Protected WithEvents txtConfirmPassword As System.Web.UI.WebControls.TextBox
   Protected WithEvents lblMessage As System.Web.UI.WebControls.Label
   Protected WithEvents txtNewPassword As System.Web.UI.WebControls.TextBox
   Protected WithEvents Label7 As System.Web.UI.WebControls.Label
   Protected WithEvents Label8 As System.Web.UI.WebControls.Label
   Protected WithEvents txtOldPassword As System.Web.UI.WebControls.TextBox

  'NOTE: The following placeholder declaration is required by the Web Form Designer.
   'Do not delete or move it.
   Private designerPlaceholderDeclaration As System.Object
   Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
      'CODEGEN: This method call is required by the Web Form Designer
      'Do not modify it using the code editor.
      InitializeComponent()
   End Sub

#End Region


#Region " Page Property Events "



  
#End Region


#Region " Page Method Events "

   ''' <summary>
   ''' BindFields runs only on the first request, not on postbacks. On a postback the text boxes
   ''' keep the values the user typed, so cmdSubmit_Click reads the edits rather than freshly loaded
   ''' values.
   ''' </summary>
   Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      ' Check IsPostBack to prevent resetting page state
      If (Not Page.IsPostBack) Then
         BindFields()
      End If

   End Sub

#End Region


#Region " Private Methods "

    Private Sub BindFields()

        ' CType throws InvalidCastException if Context.User is not a CustomPrincipal, so this page
        ' relies on the request being signed in with that principal type.
        Dim currentPrincipal As CustomPrincipal = CType(Context.User, CustomPrincipal)
        Dim profileUser As New MBUser(currentPrincipal.Id)

        txtUsername.Text = profileUser.Username
        txtFirstName.Text = profileUser.FirstName
        txtLastName.Text = profileUser.LastName
        txtEmail.Text = profileUser.Email

    End Sub

    ''' <summary>
    ''' No user object is kept between requests, so each submit builds a new MBUser from the
    ''' principal's Id.
    ''' </summary>
    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        Dim allOK As Boolean = True
        Dim currentPrincipal As CustomPrincipal = CType(Context.User, CustomPrincipal)
        Dim message As String
        Dim profileUser As New MBUser(currentPrincipal.Id)

        ' The fields are copied onto profileUser before the password checks, but a failed check
        ' stops Save from running, so nothing is written.
        profileUser.Username = txtUsername.Text
        profileUser.FirstName = txtFirstName.Text
        profileUser.LastName = txtLastName.Text
        profileUser.Email = txtEmail.Text

        ' Handle password
        If txtNewPassword.Text <> String.Empty Then
            ' Means a new password has been entered

            ' First check the old password for match
            If profileUser.CheckPassword(txtOldPassword.Text) Then
                ' Next, make sure the new passwords match
                If txtNewPassword.Text = txtConfirmPassword.Text Then
                    ' This is reached only when the old password passes CheckPassword and both new
                    ' entries are equal. If the new password box is empty, Password is left
                    ' untouched and the old and confirm boxes are ignored.
                    profileUser.Password = txtNewPassword.Text
                Else
                    ' Each failing branch sets its own message and clears allOK. This skips the
                    ' save and leaves that error text for lblMessage.
                    message = "ERROR saving user, new password and confirm password do not match."
                    allOK = False
                End If
            Else
                message = "ERROR saving user, old password is not correct."
                allOK = False
            End If


        End If

        ' Every path assigns message before it is shown: a failed check sets it above, and
        ' otherwise Save's result chooses between success and error.
        If allOK Then
            If profileUser.Save() Then
                ' The username is HTML-encoded because a Label renders its Text without encoding.
                message = "User " + Server.HtmlEncode(txtUsername.Text) + " saved successfully"
            Else
                message = "ERROR saving user"
            End If
        End If

        lblMessage.Text = message

    End Sub

#End Region

End Class
