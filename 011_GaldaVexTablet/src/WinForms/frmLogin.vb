Imports GaldaVex.Tablet.BusinessObjects

Namespace WinForms
Public Class frmLogin

    ''' <summary>
    ''' Held only in memory, so restarting the app resets the failure count to zero.
    ''' </summary>
    Private badLoginCount As Integer = 0

    ''' <summary>
    ''' Windows Forms and the Ink control need a single-threaded apartment.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmLogin())
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim offline As Boolean = False
        Dim loginSuccessful As Boolean
        Dim utility As New Util()

        Try
            If chkLocal.Checked Then
                ' Attempt to log in to local database
                loginSuccessful = utility.LoginLocal(inkEdUsername.Text, txtPassword.Text)

                If loginSuccessful Then
                    ' Run frmTasks, notifying that we are online. The only exception is when we
                    ' login completely locally.
                    offline = True
                End If
            Else
                ' Attempt to log in to web service
                loginSuccessful = utility.Login(inkEdUsername.Text, txtPassword.Text)

                ' Credentials are stored only after the service accepts them.
                If loginSuccessful Then
                    ' Save username and password for SQL replication
                    utility.SaveSecurityData(inkEdUsername.Text, txtPassword.Text)

                    ' Run frmTasks, notifying that we are online.
                    offline = False
                End If
            End If

            If loginSuccessful Then
                Cursor.Current = Cursors.WaitCursor
                Dim tasksForm As New frmTasks(Me, offline)
                tasksForm.Show()
            Else
                ' Bad login
                badLoginCount += 1

                ' Only the third failure in this form's lifetime wipes local data. A successful
                ' sign-in does not reset the count.
                If badLoginCount = 3 Then
                    ' Enough is enough
                    utility.DeleteLocalData()
                    MsgBox("Login failed 3 times. Deleting local database")
                    Application.Exit()
                Else
                    MsgBox("Login failed, please try again.")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim utility As New Util()

        ' Without a connection, local sign-in is forced on and locked.
        If Not utility.CheckConnection() Then
            chkLocal.Checked = True
            chkLocal.Enabled = False
        End If
    End Sub

End Class
End Namespace
