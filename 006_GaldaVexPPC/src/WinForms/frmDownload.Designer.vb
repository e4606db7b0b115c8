Namespace WinForms
Partial Class frmDownload
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lstSources As System.Windows.Forms.ListBox
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTop2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.lstSources = New System.Windows.Forms.ListBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuItemFile = New System.Windows.Forms.MenuItem
        Me.mnuItemFileExit = New System.Windows.Forms.MenuItem
        Me.pnlTop2 = New System.Windows.Forms.Panel
        Me.pnlTop1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        '
        'lstSources
        '
        Me.lstSources.Location = New System.Drawing.Point(16, 72)
        Me.lstSources.Size = New System.Drawing.Size(200, 142)
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(64, 240)
        Me.cmdSave.Text = "Download"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(144, 240)
        Me.cmdCancel.Text = "Cancel"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuItemFile)
        '
        'mnuItemFile
        '
        Me.mnuItemFile.MenuItems.Add(Me.mnuItemFileExit)
        Me.mnuItemFile.Text = "File"
        '
        'mnuItemFileExit
        '
        Me.mnuItemFileExit.Text = "Exit"
        '
        'pnlTop2
        '
        Me.pnlTop2.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.pnlTop2.Location = New System.Drawing.Point(0, 16)
        Me.pnlTop2.Size = New System.Drawing.Size(248, 16)
        '
        'pnlTop1
        '
        Me.pnlTop1.BackColor = System.Drawing.Color.Black
        Me.pnlTop1.Size = New System.Drawing.Size(248, 16)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.Text = "Download"
        '
        'frmDownload
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlTop2)
        Me.Controls.Add(Me.pnlTop1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lstSources)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Text = "GaldaVex"


    End Sub

End Class
End Namespace
