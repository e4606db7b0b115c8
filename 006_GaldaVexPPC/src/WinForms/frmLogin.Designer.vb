Namespace WinForms
Partial Public Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkLocal As System.Windows.Forms.CheckBox
    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents sipMain As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlTop1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop2 As System.Windows.Forms.Panel
    Friend WithEvents mnuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemFileExit As System.Windows.Forms.MenuItem

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.chkLocal = New System.Windows.Forms.CheckBox
        Me.cmdLogin = New System.Windows.Forms.Button
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuItemFile = New System.Windows.Forms.MenuItem
        Me.mnuItemFileExit = New System.Windows.Forms.MenuItem
        Me.sipMain = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlTop1 = New System.Windows.Forms.Panel
        Me.pnlTop2 = New System.Windows.Forms.Panel
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.Text = "Username"
        '
        'txtUsername
        '
        Me.txtUsername.AcceptsTab = True
        Me.txtUsername.Location = New System.Drawing.Point(104, 56)
        Me.txtUsername.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 88)
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsTab = True
        Me.txtPassword.Location = New System.Drawing.Point(104, 88)
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Text = ""
        '
        'chkLocal
        '
        Me.chkLocal.Location = New System.Drawing.Point(104, 120)
        Me.chkLocal.Text = "Log in locally"
        '
        'cmdLogin
        '
        Me.cmdLogin.Location = New System.Drawing.Point(104, 152)
        Me.cmdLogin.Size = New System.Drawing.Size(72, 24)
        Me.cmdLogin.Text = "Login"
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
        'pnlTop2
        '
        Me.pnlTop2.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.pnlTop2.Location = New System.Drawing.Point(0, 16)
        Me.pnlTop2.Size = New System.Drawing.Size(248, 16)
        '
        'frmLogin
        '
        Me.Controls.Add(Me.pnlTop2)
        Me.Controls.Add(Me.pnlTop1)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.chkLocal)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Text = "GaldaVex"

    End Sub

End Class
End Namespace
