Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainSync As System.Windows.Forms.MenuItem
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents mnuMainExit As System.Windows.Forms.MenuItem
    Friend WithEvents tabViewOrders As System.Windows.Forms.TabPage
    Friend WithEvents tabAddOrder As System.Windows.Forms.TabPage
    Friend WithEvents cboOrders As System.Windows.Forms.ComboBox
    Friend WithEvents dgOrderItems As System.Windows.Forms.DataGrid
    Friend WithEvents cboItem1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtQty1 As System.Windows.Forms.TextBox
    Friend WithEvents txtQty2 As System.Windows.Forms.TextBox
    Friend WithEvents cboItem2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtQty3 As System.Windows.Forms.TextBox
    Friend WithEvents cboItem3 As System.Windows.Forms.ComboBox
    Friend WithEvents txtQty4 As System.Windows.Forms.TextBox
    Friend WithEvents cboItem4 As System.Windows.Forms.ComboBox
    Friend WithEvents txtQty5 As System.Windows.Forms.TextBox
    Friend WithEvents cboItem5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuMainSync = New System.Windows.Forms.MenuItem()
        Me.mnuMainExit = New System.Windows.Forms.MenuItem()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabViewOrders = New System.Windows.Forms.TabPage()
        Me.dgOrderItems = New System.Windows.Forms.DataGrid()
        Me.cboOrders = New System.Windows.Forms.ComboBox()
        Me.tabAddOrder = New System.Windows.Forms.TabPage()
        Me.cmdSubmit = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtQty5 = New System.Windows.Forms.TextBox()
        Me.cboItem5 = New System.Windows.Forms.ComboBox()
        Me.txtQty4 = New System.Windows.Forms.TextBox()
        Me.cboItem4 = New System.Windows.Forms.ComboBox()
        Me.txtQty3 = New System.Windows.Forms.TextBox()
        Me.cboItem3 = New System.Windows.Forms.ComboBox()
        Me.txtQty2 = New System.Windows.Forms.TextBox()
        Me.cboItem2 = New System.Windows.Forms.ComboBox()
        Me.txtQty1 = New System.Windows.Forms.TextBox()
        Me.cboItem1 = New System.Windows.Forms.ComboBox()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.mnuMainSync)
        Me.MenuItem1.MenuItems.Add(Me.mnuMainExit)
        Me.MenuItem1.Text = "Tools"
        '
        'mnuMainSync
        '
        Me.mnuMainSync.Text = "Sync Data"
        '
        'mnuMainExit
        '
        Me.mnuMainExit.Text = "Exit"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabViewOrders)
        Me.tabMain.Controls.Add(Me.tabAddOrder)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(240, 264)
        '
        'tabViewOrders
        '
        Me.tabViewOrders.Controls.Add(Me.dgOrderItems)
        Me.tabViewOrders.Controls.Add(Me.cboOrders)
        Me.tabViewOrders.Location = New System.Drawing.Point(4, 4)
        Me.tabViewOrders.Size = New System.Drawing.Size(232, 238)
        Me.tabViewOrders.Text = "View Orders"
        '
        'dgOrderItems
        '
        Me.dgOrderItems.Location = New System.Drawing.Point(16, 64)
        Me.dgOrderItems.Size = New System.Drawing.Size(200, 152)
        Me.dgOrderItems.Text = "Order Items"
        '
        'cboOrders
        '
        Me.cboOrders.Location = New System.Drawing.Point(16, 16)
        Me.cboOrders.Size = New System.Drawing.Size(200, 22)
        '
        'tabAddOrder
        '
        Me.tabAddOrder.Controls.Add(Me.cmdSubmit)
        Me.tabAddOrder.Controls.Add(Me.Label7)
        Me.tabAddOrder.Controls.Add(Me.Label6)
        Me.tabAddOrder.Controls.Add(Me.Label5)
        Me.tabAddOrder.Controls.Add(Me.Label4)
        Me.tabAddOrder.Controls.Add(Me.Label3)
        Me.tabAddOrder.Controls.Add(Me.Label2)
        Me.tabAddOrder.Controls.Add(Me.Label1)
        Me.tabAddOrder.Controls.Add(Me.txtQty5)
        Me.tabAddOrder.Controls.Add(Me.cboItem5)
        Me.tabAddOrder.Controls.Add(Me.txtQty4)
        Me.tabAddOrder.Controls.Add(Me.cboItem4)
        Me.tabAddOrder.Controls.Add(Me.txtQty3)
        Me.tabAddOrder.Controls.Add(Me.cboItem3)
        Me.tabAddOrder.Controls.Add(Me.txtQty2)
        Me.tabAddOrder.Controls.Add(Me.cboItem2)
        Me.tabAddOrder.Controls.Add(Me.txtQty1)
        Me.tabAddOrder.Controls.Add(Me.cboItem1)
        Me.tabAddOrder.Location = New System.Drawing.Point(4, 4)
        Me.tabAddOrder.Size = New System.Drawing.Size(232, 238)
        Me.tabAddOrder.Text = "Add Order"
        '
        'cmdSubmit
        '
        Me.cmdSubmit.Location = New System.Drawing.Point(56, 200)
        Me.cmdSubmit.Size = New System.Drawing.Size(104, 24)
        Me.cmdSubmit.Text = "Submit Order"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 64)
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.Text = "Item"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 96)
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.Text = "Item"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 128)
        Me.Label5.Size = New System.Drawing.Size(32, 16)
        Me.Label5.Text = "Item"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 160)
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.Text = "Item"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(176, 8)
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.Text = "Qty."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 8)
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.Text = "Product"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.Text = "Item"
        '
        'txtQty5
        '
        Me.txtQty5.Location = New System.Drawing.Point(176, 160)
        Me.txtQty5.Size = New System.Drawing.Size(40, 22)
        Me.txtQty5.Text = ""
        '
        'cboItem5
        '
        Me.cboItem5.Location = New System.Drawing.Point(56, 160)
        Me.cboItem5.Size = New System.Drawing.Size(100, 20)
        '
        'txtQty4
        '
        Me.txtQty4.Location = New System.Drawing.Point(176, 128)
        Me.txtQty4.Size = New System.Drawing.Size(40, 22)
        Me.txtQty4.Text = ""
        '
        'cboItem4
        '
        Me.cboItem4.Location = New System.Drawing.Point(56, 128)
        Me.cboItem4.Size = New System.Drawing.Size(100, 20)
        '
        'txtQty3
        '
        Me.txtQty3.Location = New System.Drawing.Point(176, 96)
        Me.txtQty3.Size = New System.Drawing.Size(40, 22)
        Me.txtQty3.Text = ""
        '
        'cboItem3
        '
        Me.cboItem3.Location = New System.Drawing.Point(56, 96)
        Me.cboItem3.Size = New System.Drawing.Size(100, 20)
        '
        'txtQty2
        '
        Me.txtQty2.Location = New System.Drawing.Point(176, 64)
        Me.txtQty2.Size = New System.Drawing.Size(40, 22)
        Me.txtQty2.Text = ""
        '
        'cboItem2
        '
        Me.cboItem2.Location = New System.Drawing.Point(56, 64)
        Me.cboItem2.Size = New System.Drawing.Size(100, 20)
        '
        'txtQty1
        '
        Me.txtQty1.Location = New System.Drawing.Point(176, 32)
        Me.txtQty1.Size = New System.Drawing.Size(40, 22)
        Me.txtQty1.Text = ""
        '
        'cboItem1
        '
        Me.cboItem1.Location = New System.Drawing.Point(56, 32)
        Me.cboItem1.Size = New System.Drawing.Size(100, 20)
        '
        'frmMain
        '
        Me.Controls.Add(Me.tabMain)
        Me.Menu = Me.mnuMain
        Me.Text = "Merge Orders"

    End Sub

End Class
