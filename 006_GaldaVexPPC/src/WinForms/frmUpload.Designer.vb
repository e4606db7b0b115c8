Namespace WinForms
Partial Class frmUpload
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents pnlTop2 As System.Windows.Forms.Panel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu

    'Required by the Windows Form Designer
    Friend WithEvents mnuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTop1 As System.Windows.Forms.Panel
    Friend WithEvents lstNewSamples As System.Windows.Forms.ListBox

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdUpload As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop2 = New System.Windows.Forms.Panel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuItemFile = New System.Windows.Forms.MenuItem
        Me.mnuItemFileExit = New System.Windows.Forms.MenuItem
        Me.pnlTop1 = New System.Windows.Forms.Panel
        Me.lstNewSamples = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdUpload = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        '
        'pnlTop2
        '
        Me.pnlTop2.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.pnlTop2.Location = New System.Drawing.Point(0, 16)
        Me.pnlTop2.Size = New System.Drawing.Size(248, 16)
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
        'pnlTop1
        '
        Me.pnlTop1.BackColor = System.Drawing.Color.Black
        Me.pnlTop1.Size = New System.Drawing.Size(248, 16)
        '
        'lstNewSamples
        '
        Me.lstNewSamples.Location = New System.Drawing.Point(8, 72)
        Me.lstNewSamples.Size = New System.Drawing.Size(216, 142)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Text = "New Samples"
        '
        'cmdUpload
        '
        Me.cmdUpload.Location = New System.Drawing.Point(72, 232)
        Me.cmdUpload.Text = "Upload"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(152, 232)
        Me.cmdCancel.Text = "Cancel"
        '
        'frmUpload
        '
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdUpload)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstNewSamples)
        Me.Controls.Add(Me.pnlTop1)
        Me.Controls.Add(Me.pnlTop2)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Text = "GaldaVex"

    End Sub

End Class
End Namespace
