Namespace WinForms
Partial Class frmLogin
    Inherits GaldaVex.Tablet.WinForms.frmTemplate

    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents chkLocal As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents inkEdUsername As Microsoft.Ink.InkEdit

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdLogin = New System.Windows.Forms.Button
        Me.chkLocal = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.inkEdUsername = New Microsoft.Ink.InkEdit
        Me.SuspendLayout()
        '
        'cmdLogin
        '
        Me.cmdLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogin.Location = New System.Drawing.Point(152, 240)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(112, 48)
        Me.cmdLogin.TabIndex = 4
        Me.cmdLogin.Text = "Login"
        '
        'chkLocal
        '
        Me.chkLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocal.Location = New System.Drawing.Point(152, 192)
        Me.chkLocal.Name = "chkLocal"
        Me.chkLocal.Size = New System.Drawing.Size(128, 24)
        Me.chkLocal.TabIndex = 3
        Me.chkLocal.Text = "Log in locally"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(56, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Password"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(56, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 24)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Username"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(152, 152)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(176, 26)
        Me.txtPassword.TabIndex = 2
        Me.txtPassword.Text = ""
        '
        'inkEdUsername
        '
        Me.inkEdUsername.Location = New System.Drawing.Point(152, 80)
        Me.inkEdUsername.Name = "inkEdUsername"
        Me.inkEdUsername.Size = New System.Drawing.Size(176, 56)
        Me.inkEdUsername.TabIndex = 24
        Me.inkEdUsername.Text = ""
        '
        'frmLogin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(392, 553)
        Me.Controls.Add(Me.inkEdUsername)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.chkLocal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmLogin"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.chkLocal, 0)
        Me.Controls.SetChildIndex(Me.cmdLogin, 0)
        Me.Controls.SetChildIndex(Me.txtPassword, 0)
        Me.Controls.SetChildIndex(Me.inkEdUsername, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
