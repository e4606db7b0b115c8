Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSampleDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlTop2 As System.Windows.Forms.Panel
    Friend WithEvents sipMain As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlTop1 As System.Windows.Forms.Panel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSampleDate As System.Windows.Forms.TextBox
    Friend WithEvents txtTemperature As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lstPh As System.Windows.Forms.ComboBox
    Friend WithEvents lstAmmonia As System.Windows.Forms.ComboBox
    Friend WithEvents lstNitrate As System.Windows.Forms.ComboBox
    Friend WithEvents lstNitrite As System.Windows.Forms.ComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop2 = New System.Windows.Forms.Panel
        Me.sipMain = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlTop1 = New System.Windows.Forms.Panel
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuItemFile = New System.Windows.Forms.MenuItem
        Me.mnuItemFileExit = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSampleDate = New System.Windows.Forms.TextBox
        Me.txtTemperature = New System.Windows.Forms.TextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lstPh = New System.Windows.Forms.ComboBox
        Me.lstAmmonia = New System.Windows.Forms.ComboBox
        Me.lstNitrate = New System.Windows.Forms.ComboBox
        Me.lstNitrite = New System.Windows.Forms.ComboBox
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 40)
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.Text = "Date"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 72)
        Me.Label2.Size = New System.Drawing.Size(32, 20)
        Me.Label2.Text = "pH"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(128, 40)
        Me.Label3.Size = New System.Drawing.Size(40, 20)
        Me.Label3.Text = "Temp."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(128, 72)
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.Text = "Ammonia"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(128, 104)
        Me.Label5.Size = New System.Drawing.Size(48, 24)
        Me.Label5.Text = "Nitrite"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 104)
        Me.Label6.Size = New System.Drawing.Size(48, 20)
        Me.Label6.Text = "Nitrate"
        '
        'txtSampleDate
        '
        Me.txtSampleDate.Location = New System.Drawing.Point(48, 40)
        Me.txtSampleDate.Size = New System.Drawing.Size(72, 22)
        Me.txtSampleDate.Text = ""
        '
        'txtTemperature
        '
        Me.txtTemperature.Location = New System.Drawing.Point(184, 40)
        Me.txtTemperature.Size = New System.Drawing.Size(56, 22)
        Me.txtTemperature.Text = ""
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(152, 240)
        Me.cmdClose.Text = "Close"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(64, 240)
        Me.cmdSave.Text = "Save"
        '
        'lstPh
        '
        Me.lstPh.Items.Add("5.6")
        Me.lstPh.Items.Add("5.8")
        Me.lstPh.Items.Add("6.0")
        Me.lstPh.Items.Add("6.2")
        Me.lstPh.Items.Add("6.4")
        Me.lstPh.Items.Add("6.6")
        Me.lstPh.Items.Add("6.8")
        Me.lstPh.Items.Add("7.0")
        Me.lstPh.Items.Add("7.2")
        Me.lstPh.Items.Add("7.4")
        Me.lstPh.Items.Add("7.6")
        Me.lstPh.Items.Add("7.8")
        Me.lstPh.Items.Add("8.0")
        Me.lstPh.Items.Add("8.2")
        Me.lstPh.Items.Add("8.4")
        Me.lstPh.Items.Add("8.6")
        Me.lstPh.Location = New System.Drawing.Point(48, 72)
        Me.lstPh.Size = New System.Drawing.Size(72, 22)
        '
        'lstAmmonia
        '
        Me.lstAmmonia.Items.Add("0.0")
        Me.lstAmmonia.Items.Add("0.2")
        Me.lstAmmonia.Items.Add("0.4")
        Me.lstAmmonia.Items.Add("0.6")
        Me.lstAmmonia.Items.Add("0.8")
        Me.lstAmmonia.Location = New System.Drawing.Point(184, 72)
        Me.lstAmmonia.Size = New System.Drawing.Size(56, 22)
        '
        'lstNitrate
        '
        Me.lstNitrate.Items.Add("10")
        Me.lstNitrate.Items.Add("20")
        Me.lstNitrate.Items.Add("40")
        Me.lstNitrate.Items.Add("70")
        Me.lstNitrate.Items.Add("100")
        Me.lstNitrate.Location = New System.Drawing.Point(48, 104)
        Me.lstNitrate.Size = New System.Drawing.Size(72, 22)
        '
        'lstNitrite
        '
        Me.lstNitrite.Items.Add("0.2")
        Me.lstNitrite.Items.Add("0.4")
        Me.lstNitrite.Items.Add("0.6")
        Me.lstNitrite.Items.Add("0.8")
        Me.lstNitrite.Items.Add("1.0")
        Me.lstNitrite.Location = New System.Drawing.Point(184, 104)
        Me.lstNitrite.Size = New System.Drawing.Size(56, 22)
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(45, 136)
        Me.txtNotes.Multiline = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(192, 64)
        Me.txtNotes.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(0, 136)
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.Text = "Notes"
        '
        'frmSampleDetails
        '
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lstNitrite)
        Me.Controls.Add(Me.lstNitrate)
        Me.Controls.Add(Me.lstAmmonia)
        Me.Controls.Add(Me.lstPh)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtTemperature)
        Me.Controls.Add(Me.txtSampleDate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlTop2)
        Me.Controls.Add(Me.pnlTop1)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Text = "GaldaVex"

    End Sub
End Class
End Namespace
