Namespace WinForms
Partial Class frmTasks
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdUpload As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu

    'Required by the Windows Form Designer
    Friend WithEvents mnuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTop2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop1 As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdDownload = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdUpload = New System.Windows.Forms.Button
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuItemFile = New System.Windows.Forms.MenuItem
        Me.mnuItemFileExit = New System.Windows.Forms.MenuItem
        Me.pnlTop2 = New System.Windows.Forms.Panel
        Me.pnlTop1 = New System.Windows.Forms.Panel
        '
        'cmdDownload
        '
        Me.cmdDownload.Location = New System.Drawing.Point(32, 64)
        Me.cmdDownload.Size = New System.Drawing.Size(176, 24)
        Me.cmdDownload.Text = "Download Water Sources"
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(32, 104)
        Me.cmdEdit.Size = New System.Drawing.Size(176, 24)
        Me.cmdEdit.Text = "Edit Data Locally"
        '
        'cmdUpload
        '
        Me.cmdUpload.Location = New System.Drawing.Point(32, 144)
        Me.cmdUpload.Size = New System.Drawing.Size(176, 24)
        Me.cmdUpload.Text = "Upload Changes to Server"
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
        Me.pnlTop2.Location = New System.Drawing.Point(-8, 16)
        Me.pnlTop2.Size = New System.Drawing.Size(248, 16)
        '
        'pnlTop1
        '
        Me.pnlTop1.BackColor = System.Drawing.Color.Black
        Me.pnlTop1.Location = New System.Drawing.Point(-8, 0)
        Me.pnlTop1.Size = New System.Drawing.Size(248, 16)
        '
        'frmTasks
        '
        Me.Controls.Add(Me.pnlTop2)
        Me.Controls.Add(Me.pnlTop1)
        Me.Controls.Add(Me.cmdUpload)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdDownload)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Text = "GaldaVex"

    End Sub

End Class
End Namespace
