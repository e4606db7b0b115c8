Namespace GaldaVex.PPC.Setup
Partial Class frmSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuMainFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdSetup As System.Windows.Forms.Button
    Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuMainFile = New System.Windows.Forms.MenuItem
        Me.mnuMainFileExit = New System.Windows.Forms.MenuItem
        Me.cmdSetup = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuMainFile)
        '
        'mnuMainFile
        '
        Me.mnuMainFile.MenuItems.Add(Me.mnuMainFileExit)
        Me.mnuMainFile.Text = "File"
        '
        'mnuMainFileExit
        '
        Me.mnuMainFileExit.Text = "Exit"
        '
        'cmdSetup
        '
        Me.cmdSetup.Location = New System.Drawing.Point(72, 72)
        Me.cmdSetup.Size = New System.Drawing.Size(72, 24)
        Me.cmdSetup.Text = "Setup"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Size = New System.Drawing.Size(160, 24)
        Me.Label1.Text = "GaldaVex"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(32, 160)
        Me.lblStatus.Size = New System.Drawing.Size(168, 96)
        '
        'pbStatus
        '
        Me.pbStatus.Location = New System.Drawing.Point(32, 112)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(32, 40)
        Me.Label2.Size = New System.Drawing.Size(160, 32)
        Me.Label2.Text = "Database Setup Program"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmSetup
        '
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdSetup)
        Me.Menu = Me.mnuMain
        Me.Text = "FenriVex Setup"

    End Sub

End Class
End Namespace
