Namespace WinForms
    Partial Public Class frmDownload
        Inherits frmTemplate

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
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
        Friend WithEvents cmdCancel As System.Windows.Forms.Button
        Friend WithEvents cmdSave As System.Windows.Forms.Button
        Friend WithEvents lstSources As System.Windows.Forms.ListBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.cmdCancel = New System.Windows.Forms.Button
            Me.cmdSave = New System.Windows.Forms.Button
            Me.lstSources = New System.Windows.Forms.ListBox
            Me.Label1 = New System.Windows.Forms.Label
            Me.SuspendLayout()
            '
            'cmdCancel
            '
            Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdCancel.Location = New System.Drawing.Point(264, 360)
            Me.cmdCancel.Name = "cmdCancel"
            Me.cmdCancel.Size = New System.Drawing.Size(104, 40)
            Me.cmdCancel.TabIndex = 9
            Me.cmdCancel.Text = "Cancel"
            '
            'cmdSave
            '
            Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdSave.Location = New System.Drawing.Point(144, 360)
            Me.cmdSave.Name = "cmdSave"
            Me.cmdSave.Size = New System.Drawing.Size(104, 40)
            Me.cmdSave.TabIndex = 10
            Me.cmdSave.Text = "Download"
            '
            'lstSources
            '
            Me.lstSources.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lstSources.ItemHeight = 20
            Me.lstSources.Location = New System.Drawing.Point(16, 104)
            Me.lstSources.Name = "lstSources"
            Me.lstSources.Size = New System.Drawing.Size(352, 224)
            Me.lstSources.TabIndex = 11
            '
            'Label1
            '
            Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label1.Location = New System.Drawing.Point(16, 64)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(154, 23)
            Me.Label1.TabIndex = 13
            Me.Label1.Text = "Download"
            '
            'frmDownload
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(392, 553)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.cmdCancel)
            Me.Controls.Add(Me.cmdSave)
            Me.Controls.Add(Me.lstSources)
            Me.Name = "frmDownload"
            Me.Controls.SetChildIndex(Me.lstSources, 0)
            Me.Controls.SetChildIndex(Me.cmdSave, 0)
            Me.Controls.SetChildIndex(Me.cmdCancel, 0)
            Me.Controls.SetChildIndex(Me.Label1, 0)
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
