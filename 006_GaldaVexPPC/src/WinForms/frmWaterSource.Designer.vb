Namespace WinForms
    Partial Class frmWaterSource
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
        End Sub
        Friend WithEvents cboWaterSources As System.Windows.Forms.ComboBox
        Friend WithEvents lstSamples As System.Windows.Forms.ListBox
        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
        Friend WithEvents lblLocation As System.Windows.Forms.Label
        Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
        Friend WithEvents mnuItemFile As System.Windows.Forms.MenuItem
        Friend WithEvents mnuItemFileExit As System.Windows.Forms.MenuItem
        Friend WithEvents cmdAddSample As System.Windows.Forms.Button
        Friend WithEvents lblLat As System.Windows.Forms.Label
        Friend WithEvents lblLong As System.Windows.Forms.Label
        Friend WithEvents pnlTop2 As System.Windows.Forms.Panel
        Friend WithEvents pnlTop1 As System.Windows.Forms.Panel
        Friend WithEvents cmdCancel As System.Windows.Forms.Button
        Friend WithEvents cmdViewDetails As System.Windows.Forms.Button
        Friend WithEvents lblError As System.Windows.Forms.Label

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.cboWaterSources = New System.Windows.Forms.ComboBox
            Me.lstSamples = New System.Windows.Forms.ListBox
            Me.lblLocation = New System.Windows.Forms.Label
            Me.mnuMain = New System.Windows.Forms.MainMenu
            Me.mnuItemFile = New System.Windows.Forms.MenuItem
            Me.mnuItemFileExit = New System.Windows.Forms.MenuItem
            Me.cmdAddSample = New System.Windows.Forms.Button
            Me.lblLat = New System.Windows.Forms.Label
            Me.lblLong = New System.Windows.Forms.Label
            Me.pnlTop2 = New System.Windows.Forms.Panel
            Me.pnlTop1 = New System.Windows.Forms.Panel
            Me.cmdCancel = New System.Windows.Forms.Button
            Me.cmdViewDetails = New System.Windows.Forms.Button
            Me.lblError = New System.Windows.Forms.Label
            '
            'cboWaterSources
            '
            Me.cboWaterSources.Location = New System.Drawing.Point(8, 40)
            Me.cboWaterSources.Size = New System.Drawing.Size(224, 22)

            '
            'lstSamples
            '
            Me.lstSamples.Location = New System.Drawing.Point(8, 128)
            Me.lstSamples.Size = New System.Drawing.Size(224, 86)

            '
            'lblLocation
            '
            Me.lblLocation.Location = New System.Drawing.Point(8, 72)
            Me.lblLocation.Size = New System.Drawing.Size(208, 20)
            Me.lblLocation.Text = "Location:"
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
            'cmdAddSample
            '
            Me.cmdAddSample.Location = New System.Drawing.Point(8, 216)
            Me.cmdAddSample.Size = New System.Drawing.Size(104, 22)
            Me.cmdAddSample.Text = "Add Sample"
            '
            'lblLat
            '
            Me.lblLat.Location = New System.Drawing.Point(8, 96)
            Me.lblLat.Size = New System.Drawing.Size(104, 20)
            Me.lblLat.Text = "Lat:"
            '
            'lblLong
            '
            Me.lblLong.Location = New System.Drawing.Point(120, 96)
            Me.lblLong.Size = New System.Drawing.Size(112, 20)
            Me.lblLong.Text = "Long:"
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
            'cmdCancel
            '
            Me.cmdCancel.Location = New System.Drawing.Point(128, 240)
            Me.cmdCancel.Size = New System.Drawing.Size(104, 22)
            Me.cmdCancel.Text = "Return to Tasks"
            '
            'cmdViewDetails
            '
            Me.cmdViewDetails.Location = New System.Drawing.Point(128, 216)
            Me.cmdViewDetails.Size = New System.Drawing.Size(104, 22)
            Me.cmdViewDetails.Text = "View Details"
            '
            'lblError
            '
            Me.lblError.Location = New System.Drawing.Point(8, 40)
            Me.lblError.Size = New System.Drawing.Size(224, 20)
            Me.lblError.Visible = False
            '
            'frmWaterSource
            '
            Me.Controls.Add(Me.lblError)
            Me.Controls.Add(Me.cmdViewDetails)
            Me.Controls.Add(Me.cmdCancel)
            Me.Controls.Add(Me.pnlTop2)
            Me.Controls.Add(Me.pnlTop1)
            Me.Controls.Add(Me.lblLong)
            Me.Controls.Add(Me.lblLat)
            Me.Controls.Add(Me.cmdAddSample)
            Me.Controls.Add(Me.lblLocation)
            Me.Controls.Add(Me.lstSamples)
            Me.Controls.Add(Me.cboWaterSources)
            Me.MaximizeBox = False
            Me.Menu = Me.mnuMain
            Me.MinimizeBox = False
            Me.Text = "GaldaVex"

        End Sub

    End Class
End Namespace
