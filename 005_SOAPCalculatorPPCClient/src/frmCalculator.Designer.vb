Partial Public Class frmCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents btnAsync As System.Windows.Forms.Button
	Friend WithEvents btnSync As System.Windows.Forms.Button
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents lblResult As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents btnDivide As System.Windows.Forms.Button
	Friend WithEvents btnMultiply As System.Windows.Forms.Button
	Friend WithEvents btnSubtract As System.Windows.Forms.Button
	Friend WithEvents btnAdd As System.Windows.Forms.Button
	Friend WithEvents txtB As System.Windows.Forms.TextBox
	Friend WithEvents txtA As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	Private Sub InitializeComponent()
		Me.mnuMain = New System.Windows.Forms.MainMenu()
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.mnuFileExit = New System.Windows.Forms.MenuItem()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.btnAsync = New System.Windows.Forms.Button()
		Me.btnSync = New System.Windows.Forms.Button()
		Me.lblStatus = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lblResult = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.btnDivide = New System.Windows.Forms.Button()
		Me.btnMultiply = New System.Windows.Forms.Button()
		Me.btnSubtract = New System.Windows.Forms.Button()
		Me.btnAdd = New System.Windows.Forms.Button()
		Me.txtB = New System.Windows.Forms.TextBox()
		Me.txtA = New System.Windows.Forms.TextBox()
		'
		'mnuMain
		'
		Me.mnuMain.MenuItems.Add(Me.MenuItem1)
		'
		'MenuItem1
		'
		Me.MenuItem1.MenuItems.Add(Me.mnuFileExit)
		Me.MenuItem1.Text = "File"
		'
		'mnuFileExit
		'
		Me.mnuFileExit.Text = "Exit"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.Label1.ForeColor = System.Drawing.SystemColors.MenuText
		Me.Label1.Location = New System.Drawing.Point(8, 0)
		Me.Label1.Size = New System.Drawing.Size(224, 24)
		Me.Label1.Text = "Mobile Application Development"
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.Label2.ForeColor = System.Drawing.SystemColors.MenuText
		Me.Label2.Location = New System.Drawing.Point(32, 24)
		Me.Label2.Size = New System.Drawing.Size(184, 24)
		Me.Label2.Text = "SOAP Calculator Sample"
		'
		'btnAsync
		'
		Me.btnAsync.Location = New System.Drawing.Point(120, 224)
		Me.btnAsync.Size = New System.Drawing.Size(120, 24)
		Me.btnAsync.Text = "Asynch Calc."
		'
		'btnSync
		'
		Me.btnSync.Location = New System.Drawing.Point(0, 224)
		Me.btnSync.Size = New System.Drawing.Size(112, 24)
		Me.btnSync.Text = "Synch Calc."
		'
		'lblStatus
		'
		Me.lblStatus.Location = New System.Drawing.Point(0, 128)
		Me.lblStatus.Size = New System.Drawing.Size(232, 56)
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(0, 104)
		Me.Label4.Text = "Result"
		'
		'lblResult
		'
		Me.lblResult.Location = New System.Drawing.Point(104, 104)
		Me.lblResult.Size = New System.Drawing.Size(128, 23)
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(0, 80)
		Me.Label3.Text = "Integer B"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(0, 56)
		Me.Label5.Text = "Integer A"
		'
		'btnDivide
		'
		Me.btnDivide.Location = New System.Drawing.Point(192, 192)
		Me.btnDivide.Size = New System.Drawing.Size(48, 23)
		Me.btnDivide.Text = "Divide"
		'
		'btnMultiply
		'
		Me.btnMultiply.Location = New System.Drawing.Point(120, 192)
		Me.btnMultiply.Size = New System.Drawing.Size(64, 23)
		Me.btnMultiply.Text = "Multiply"
		'
		'btnSubtract
		'
		Me.btnSubtract.Location = New System.Drawing.Point(48, 192)
		Me.btnSubtract.Size = New System.Drawing.Size(64, 23)
		Me.btnSubtract.Text = "Subtract"
		'
		'btnAdd
		'
		Me.btnAdd.Location = New System.Drawing.Point(0, 192)
		Me.btnAdd.Size = New System.Drawing.Size(40, 23)
		Me.btnAdd.Text = "Add"
		'
		'txtB
		'
		Me.txtB.Location = New System.Drawing.Point(104, 80)
		Me.txtB.Size = New System.Drawing.Size(128, 22)
		Me.txtB.Text = ""
		'
		'txtA
		'
		Me.txtA.Location = New System.Drawing.Point(104, 56)
		Me.txtA.Size = New System.Drawing.Size(128, 22)
		Me.txtA.Text = ""
		'
		'frmCalculator
		'
		Me.Controls.Add(Me.btnAsync)
		Me.Controls.Add(Me.btnSync)
		Me.Controls.Add(Me.lblStatus)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblResult)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.btnDivide)
		Me.Controls.Add(Me.btnMultiply)
		Me.Controls.Add(Me.btnSubtract)
		Me.Controls.Add(Me.btnAdd)
		Me.Controls.Add(Me.txtB)
		Me.Controls.Add(Me.txtA)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Menu = Me.mnuMain
		Me.Text = "Calculator"

	End Sub

End Class
