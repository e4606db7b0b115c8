Namespace WinForms

Partial Class frmSampleDetails
    Inherits frmTemplate

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboNitrite As System.Windows.Forms.ComboBox
    Friend WithEvents cboNitrate As System.Windows.Forms.ComboBox
    Friend WithEvents cboAmmonia As System.Windows.Forms.ComboBox
    Friend WithEvents cboPh As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inkEdTemperature As Microsoft.Ink.InkEdit
    Friend WithEvents inkEdNotes As Microsoft.Ink.InkEdit
    Friend WithEvents dtpSampleDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pictSample As Microsoft.Ink.InkPicture

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSampleDetails))
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboNitrite = New System.Windows.Forms.ComboBox
        Me.cboNitrate = New System.Windows.Forms.ComboBox
        Me.cboAmmonia = New System.Windows.Forms.ComboBox
        Me.cboPh = New System.Windows.Forms.ComboBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.dtpSampleDate = New System.Windows.Forms.DateTimePicker
        Me.inkEdTemperature = New Microsoft.Ink.InkEdit
        Me.inkEdNotes = New Microsoft.Ink.InkEdit
        Me.pictSample = New Microsoft.Ink.InkPicture
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Notes"
        '
        'cboNitrite
        '
        Me.cboNitrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNitrite.Items.AddRange(New Object() {"0.2", "0.4", "0.6", "0.8", "1.0"})
        Me.cboNitrite.Location = New System.Drawing.Point(304, 128)
        Me.cboNitrite.Name = "cboNitrite"
        Me.cboNitrite.Size = New System.Drawing.Size(80, 28)
        Me.cboNitrite.TabIndex = 26
        '
        'cboNitrate
        '
        Me.cboNitrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNitrate.Items.AddRange(New Object() {"10", "20", "40", "70", "100"})
        Me.cboNitrate.Location = New System.Drawing.Point(72, 128)
        Me.cboNitrate.Name = "cboNitrate"
        Me.cboNitrate.Size = New System.Drawing.Size(104, 28)
        Me.cboNitrate.TabIndex = 27
        '
        'cboAmmonia
        '
        Me.cboAmmonia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAmmonia.Items.AddRange(New Object() {"0.0", "0.2", "0.4", "0.6", "0.8"})
        Me.cboAmmonia.Location = New System.Drawing.Point(304, 96)
        Me.cboAmmonia.Name = "cboAmmonia"
        Me.cboAmmonia.Size = New System.Drawing.Size(80, 28)
        Me.cboAmmonia.TabIndex = 28
        '
        'cboPh
        '
        Me.cboPh.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPh.Items.AddRange(New Object() {"5.6", "5.8", "6.0", "6.2", "6.4", "6.6", "6.8", "7.0", "7.2", "7.4", "7.6", "7.8", "8.0", "8.2", "8.4", "8.6"})
        Me.cboPh.Location = New System.Drawing.Point(72, 96)
        Me.cboPh.Name = "cboPh"
        Me.cboPh.Size = New System.Drawing.Size(104, 28)
        Me.cboPh.TabIndex = 29
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(152, 528)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(88, 40)
        Me.cmdSave.TabIndex = 30
        Me.cmdSave.Text = "Save"
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(256, 528)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(88, 40)
        Me.cmdClose.TabIndex = 31
        Me.cmdClose.Text = "Close"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(216, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 24)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Nitrite"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(216, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 20)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Ammonia"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(216, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Temp."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 20)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "pH"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 20)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Date"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Nitrate"
        '
        'dtpSampleDate
        '
        Me.dtpSampleDate.CustomFormat = ""
        Me.dtpSampleDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpSampleDate.Location = New System.Drawing.Point(72, 56)
        Me.dtpSampleDate.Name = "dtpSampleDate"
        Me.dtpSampleDate.Size = New System.Drawing.Size(104, 26)
        Me.dtpSampleDate.TabIndex = 40
        '
        'inkEdTemperature
        '
        Me.inkEdTemperature.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.inkEdTemperature.Location = New System.Drawing.Point(288, 56)
        Me.inkEdTemperature.Multiline = False
        Me.inkEdTemperature.Name = "inkEdTemperature"
        Me.inkEdTemperature.Size = New System.Drawing.Size(96, 24)
        Me.inkEdTemperature.TabIndex = 41
        Me.inkEdTemperature.Text = ""
        '
        'inkEdNotes
        '
        Me.inkEdNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.inkEdNotes.Location = New System.Drawing.Point(64, 168)
        Me.inkEdNotes.Name = "inkEdNotes"
        Me.inkEdNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.inkEdNotes.Size = New System.Drawing.Size(320, 128)
        Me.inkEdNotes.TabIndex = 42
        Me.inkEdNotes.Text = ""
        '
        'pictSample
        '
        Me.pictSample.Image = CType(resources.GetObject("pictSample.Image"), System.Drawing.Image)
        Me.pictSample.Location = New System.Drawing.Point(96, 304)
        Me.pictSample.MarginX = -2147483648
        Me.pictSample.MarginY = -2147483648
        Me.pictSample.Name = "pictSample"
        Me.pictSample.Size = New System.Drawing.Size(200, 200)
        Me.pictSample.TabIndex = 43
        '
        'frmSampleDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 573)
        Me.Controls.Add(Me.pictSample)
        Me.Controls.Add(Me.inkEdNotes)
        Me.Controls.Add(Me.inkEdTemperature)
        Me.Controls.Add(Me.dtpSampleDate)
        Me.Controls.Add(Me.cboNitrite)
        Me.Controls.Add(Me.cboNitrate)
        Me.Controls.Add(Me.cboAmmonia)
        Me.Controls.Add(Me.cboPh)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Menu = Nothing
        Me.Name = "frmSampleDetails"
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.cmdClose, 0)
        Me.Controls.SetChildIndex(Me.cmdSave, 0)
        Me.Controls.SetChildIndex(Me.cboPh, 0)
        Me.Controls.SetChildIndex(Me.cboAmmonia, 0)
        Me.Controls.SetChildIndex(Me.cboNitrate, 0)
        Me.Controls.SetChildIndex(Me.cboNitrite, 0)
        Me.Controls.SetChildIndex(Me.dtpSampleDate, 0)
        Me.Controls.SetChildIndex(Me.inkEdTemperature, 0)
        Me.Controls.SetChildIndex(Me.inkEdNotes, 0)
        Me.Controls.SetChildIndex(Me.pictSample, 0)
        Me.ResumeLayout(False)

    End Sub

End Class

End Namespace
