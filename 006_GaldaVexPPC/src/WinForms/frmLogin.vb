' Signs a user in either against local data or remotely, depending on chkLocal, and opens frmTasks
' on success. When the form loads and Util.CheckConnection fails, local mode is forced. A
' successful remote login saves the credentials through SaveSecurityData. Failed attempts are
' counted across clicks, and the third one deletes local data and exits.
Imports GaldaVex.PPC.BusinessObjects

Namespace WinForms
Partial Public Class frmLogin
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Persists across clicks for the life of the form and is never reset, so failures before a
    ''' success still count toward the limit.
    ''' </summary>
    Private badLoginCount As Integer = 0

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim localLogin As Boolean
        Dim validUser As Boolean
        Dim appUtil As New Util
        Dim tasksForm As frmTasks

        Try
            sipMain.Enabled = False

            If chkLocal.Checked Then
                validUser = appUtil.LoginLocal(txtUsername.Text, txtPassword.Text)
                If validUser Then localLogin = True
            Else
                validUser = appUtil.Login(txtUsername.Text, txtPassword.Text)
                If validUser Then
                    appUtil.SaveSecurityData(txtUsername.Text, txtPassword.Text)
                    localLogin = False
                End If
            End If

            If validUser Then
                Cursor.Current = Cursors.WaitCursor
                ' Passes this form and the login mode to frmTasks; this form is not closed here.
                tasksForm = New frmTasks(Me, localLogin)
                tasksForm.Show()
            Else
                badLoginCount += 1
                ' Failures one and two only show a retry message; the third deletes local data and
                ' exits.
                If badLoginCount = 3 Then
                    appUtil.DeleteLocalData()
                    MsgBox("Login failed 3 times. Deleting local data.")
                    Application.Exit()
                Else
                    MsgBox("Login failed, please try again.")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim appUtil As New Util

        ' Locking the checkbox stops remote login from being chosen while offline.
        If Not appUtil.CheckConnection() Then
            chkLocal.Checked = True
            chkLocal.Enabled = False
        End If

    End Sub

    Private Sub txtUsername_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.GotFocus
        sipMain.Enabled = True
    End Sub

    Private Sub mnuItemFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemFileExit.Click
        Application.Exit()
    End Sub
End Class
End Namespace
