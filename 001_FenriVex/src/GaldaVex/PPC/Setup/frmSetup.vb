' Windows Forms entry point for device setup. Pressing the setup button checks for the database,
' initializes it if the file is missing, and reports progress.
Imports GaldaVex.PPC.Setup

Namespace GaldaVex.PPC.Setup
Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Public Shared Sub Main()
        Application.Run(New frmSetup)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private txtStatus As String = ""

    Private Sub cmdSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetup.Click
        ' The bar moves through 0, 50, 80 and 100. Status lines build up in txtStatus, joined by
        ' vbCrLf, and reach the label only once, after all the work ends.
        pbStatus.Value = 0 : lblStatus.Text = ""
        Dim DBUtil As New MB_DB_Util
        txtStatus = "Checking DB...."
        pbStatus.Value = 50

        If DBUtil.CheckInitialized Then
            txtStatus += vbCrLf & "DB was initialized"
            pbStatus.Value = 80
        Else
            txtStatus += vbCrLf & "DB needs initialization"
            txtStatus += vbCrLf & "Initializing DB"
            pbStatus.Value = 80
            DBUtil.InitializeDB()
        End If
        pbStatus.Value = 100
        txtStatus += vbCrLf & "Done!"
        lblStatus.Text = txtStatus
    End Sub

    Private Sub mnuMainFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainFileExit.Click
        Application.Exit()
    End Sub
End Class
End Namespace
