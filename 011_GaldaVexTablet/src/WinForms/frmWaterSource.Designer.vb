Namespace WinForms
Partial Class frmWaterSource
    Inherits frmTemplate

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdAddSample As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents cboWaterSources As System.Windows.Forms.ComboBox
    Friend WithEvents lstSamples As System.Windows.Forms.ListBox
    Friend WithEvents cmdViewDetails As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblLong As System.Windows.Forms.Label
    Friend WithEvents lblLat As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdViewDetails = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblLong = New System.Windows.Forms.Label
        Me.lblLat = New System.Windows.Forms.Label
        Me.cmdAddSample = New System.Windows.Forms.Button
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lstSamples = New System.Windows.Forms.ListBox
        Me.cboWaterSources = New System.Windows.Forms.ComboBox
        Me.lblError = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdViewDetails
        '
        Me.cmdViewDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewDetails.Location = New System.Drawing.Point(144, 392)
        Me.cmdViewDetails.Name = "cmdViewDetails"
        Me.cmdViewDetails.Size = New System.Drawing.Size(104, 48)
        Me.cmdViewDetails.TabIndex = 14
        Me.cmdViewDetails.Text = "View Details"
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(272, 392)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 48)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Return to Tasks"
        '
        'lblLong
        '
        Me.lblLong.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLong.Location = New System.Drawing.Point(224, 160)
        Me.lblLong.Name = "lblLong"
        Me.lblLong.Size = New System.Drawing.Size(152, 23)
        Me.lblLong.TabIndex = 16
        Me.lblLong.Text = "Long:"
        '
        'lblLat
        '
        Me.lblLat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLat.Location = New System.Drawing.Point(8, 160)
        Me.lblLat.Name = "lblLat"
        Me.lblLat.Size = New System.Drawing.Size(144, 23)
        Me.lblLat.TabIndex = 17
        Me.lblLat.Text = "Lat:"
        '
        'cmdAddSample
        '
        Me.cmdAddSample.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddSample.Location = New System.Drawing.Point(16, 392)
        Me.cmdAddSample.Name = "cmdAddSample"
        Me.cmdAddSample.Size = New System.Drawing.Size(109, 48)
        Me.cmdAddSample.TabIndex = 18
        Me.cmdAddSample.Text = "Add Sample"
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(8, 136)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(368, 20)
        Me.lblLocation.TabIndex = 19
        Me.lblLocation.Text = "Location:"
        '
        'lstSamples
        '
        Me.lstSamples.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSamples.ItemHeight = 20
        Me.lstSamples.Location = New System.Drawing.Point(8, 200)
        Me.lstSamples.Name = "lstSamples"
        Me.lstSamples.Size = New System.Drawing.Size(368, 164)
        Me.lstSamples.TabIndex = 20
        '
        'cboWaterSources
        '
        Me.cboWaterSources.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWaterSources.Location = New System.Drawing.Point(8, 104)
        Me.cboWaterSources.Name = "cboWaterSources"
        Me.cboWaterSources.Size = New System.Drawing.Size(368, 28)
        Me.cboWaterSources.TabIndex = 21
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.Location = New System.Drawing.Point(16, 72)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(352, 20)
        Me.lblError.TabIndex = 23
        Me.lblError.Visible = False
        '
        'frmWaterSource
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 553)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.cmdViewDetails)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblLong)
        Me.Controls.Add(Me.lblLat)
        Me.Controls.Add(Me.cmdAddSample)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lstSamples)
        Me.Controls.Add(Me.cboWaterSources)
        Me.Name = "frmWaterSource"
        Me.Controls.SetChildIndex(Me.cboWaterSources, 0)
        Me.Controls.SetChildIndex(Me.lstSamples, 0)
        Me.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.Controls.SetChildIndex(Me.cmdAddSample, 0)
        Me.Controls.SetChildIndex(Me.lblLat, 0)
        Me.Controls.SetChildIndex(Me.lblLong, 0)
        Me.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.Controls.SetChildIndex(Me.cmdViewDetails, 0)
        Me.Controls.SetChildIndex(Me.lblError, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
