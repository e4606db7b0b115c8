' Runs the setup form: a button click checks whether the database file exists, creates it with its
' Prospect table when it does not, and reports progress in a bar and a status label.
Imports System.Data.SqlServerCe
Namespace FenriVex.PPC.Setup
Public Class frmSetup

    ''' <summary>
    ''' Status lines are gathered here and written to the label only once, after all the work
    ''' finishes.
    ''' </summary>
    Private txtStatus As String = ""

    Public Shared Sub Main()
        Application.Run(New frmSetup)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetup.Click
        ' Reset so that a repeated click starts from an empty bar and label.
        pbStatus.Value = 0
        lblStatus.Text = ""
        Dim objMZ As New MZ_Util
        txtStatus = "Checking DB...."
        pbStatus.Value = 50
        If objMZ.CheckInitialized Then
            txtStatus = txtStatus + vbCrLf + "DB was initialized"
            pbStatus.Value = 80
        Else
            txtStatus = txtStatus + vbCrLf + "DB needs initialization"

            txtStatus = txtStatus + vbCrLf + "Initializing DB"
            pbStatus.Value = 80
            objMZ.InitializeDB()
        End If
        pbStatus.Value = 100
        txtStatus = txtStatus + vbCrLf + "Done!"
        lblStatus.Text = txtStatus
    End Sub

    Private Sub mnuMainFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainFileExit.Click
        Application.Exit()

    End Sub

End Class
End Namespace
