' Runs a handheld order-entry form over a local SQL Server CE database that merge replication
' keeps in step with a server publication. On load, InitializeDB creates the database and
' synchronizes it for the first time if its file is missing. It then reseeds the identity columns
' so that rows added on the device start from a configured seed. Later Sync Data clicks call
' SyncDB instead. The first tab lists the orders and the items of the chosen one, and
' BindViewOrdersFields rebuilds it on each tab change or pick; the second tab offers five product
' rows that cmdSubmit_Click writes as one order with its items.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Xml

Public Class frmMain

    Public Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The bind methods, InitializeDB and the Sync Data handler all test whether this file exists
    ''' to decide whether setup has happened.
    ''' </summary>
    Private Const strLocalDB As String = "\Program Files\MergeOrdersPPCClient\MergeOrders.sdf"
    ''' <summary>
    ''' Points at the same file as strLocalDB and as the subscriber connection string in
    ''' InitializeReplicationObject, so moving the database means changing all three.
    ''' </summary>
    Private Const strLocalConn As String = "Data Source=\Program Files\MergeOrdersPPCClient\MergeOrders.sdf" & _
                ";password=test"
    ''' <summary>
    ''' Set only once the load has run InitializeDB, so tab changes raised before then do not try to
    ''' bind.
    ''' </summary>
    Dim initialized As Boolean = False
    ''' <summary>
    ''' True while BindViewOrdersFields resets the orders list. Setting the list's data and index
    ''' raises SelectedIndexChanged, and this flag stops that handler from starting another rebind
    ''' from inside the bind.
    ''' </summary>
    Dim bindingFields As Boolean = False
    ''' <summary>
    ''' Position of the order the user last picked in cboOrders. It survives rebinds, because each
    ''' rebind gives the combo box a new table.
    ''' </summary>
    Dim selectedOrderIndex As Integer = 0

    Private Sub mnuMainSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainSync.Click
        ' A database that a failed first start left out is made and synchronized.
        If File.Exists(strLocalDB) Then SyncDB() Else InitializeDB()
        ' Rebinds the orders tab so that orders pulled in by the synchronization show at once.
        BindViewOrdersFields()
    End Sub

    Private Sub mnuMainExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainExit.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Fills cboOrders with every order, then fills the grid with the chosen order's items, joined
    ''' to Products for name and code. It is called on load, after Sync Data, on return to the first
    ''' tab and after each user pick of an order.
    ''' </summary>
    Private Sub BindViewOrdersFields()
        ' Without a database (its first synchronization failed) there is nothing to show.
        If Not File.Exists(strLocalDB) Then Exit Sub
        Dim Conn As SqlCeConnection = New SqlCeConnection(strLocalConn)
        Conn.Open()

        Dim Adapter As SqlCeDataAdapter
        Dim DSt As New DataSet
        Dim DSr As DataSet
        Dim OrderId As Integer

        Dim sqlText As String
        Dim cmd As SqlCeCommand

        'Setup Orders
        sqlText = "Select Id, OrderDate from Orders"
        Adapter = New SqlCeDataAdapter(sqlText, Conn)
        Adapter.Fill(DSt)
        bindingFields = True
        Me.cboOrders.DataSource = DSt.Tables(0)
        Me.cboOrders.DisplayMember = "OrderDate"
        Me.cboOrders.ValueMember = "Id"
        ' Restores the order chosen before the rebind, or the last one when the list has grown
        ' shorter; an empty list selects none.
        Me.cboOrders.SelectedIndex = Math.Min(selectedOrderIndex, Me.cboOrders.Items.Count - 1)
        ' An empty list leaves SelectedValue as Nothing, and CInt turns Nothing into 0, so the
        ' items query then asks for order 0.
        OrderId = CInt(cboOrders.SelectedValue)
        ' Cleared before the items query, so later picks by the user are handled again.
        bindingFields = False

        'Setup OrderItems
        sqlText = "SELECT Products.ProductName, Products.ProductCode, OrderItems.Quantity, OrderItems.Id, " & _
                    "OrderItems.OrderId FROM OrderItems INNER JOIN Products ON OrderItems.ProductId = Products.Id " & _
                    "WHERE  OrderItems.OrderId = " & OrderId
        Adapter = New SqlCeDataAdapter(sqlText, Conn)
        DSr = New DataSet
        Adapter.Fill(DSr)
        Me.dgOrderItems.DataSource = DSr.Tables(0)

        Conn.Close()
    End Sub

    ''' <summary>
    ''' initialized is set even if creation failed; the bind then returns early because the failed
    ''' setup removed the file.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeDB()
        initialized = True

        BindViewOrdersFields()
    End Sub

    ''' <summary>
    ''' Does nothing when the database file already exists.
    ''' </summary>
    Private Sub InitializeDB()

        'If the database does not exist, create it
        If Not (System.IO.File.Exists(strLocalDB)) Then
            Dim repl As SqlCeReplication = Nothing
            ' AddSubscription with CreateDatabase makes the file and the first Synchronize fills
            ' it from the publication. The three identities are then reseeded to IDENTITY_SEED, or
            ' just past the highest synchronized Id if that is larger, as GetIdentitySeed
            ' computes.
            Try
                ' Initialize Replication Object
                repl = InitializeReplicationObject()

                ' Create the database and setup the replication objects
                repl.AddSubscription(AddOption.CreateDatabase)

                'Create database
                repl.Synchronize()

                'Set Identity Column Seeds (for PPC database)
                Dim strProductSeed As String = "ALTER TABLE Products ALTER COLUMN Id IDENTITY (" & GetIdentitySeed("Products") & ",1)"
                Dim strOrderSeed As String = "ALTER TABLE Orders ALTER COLUMN Id IDENTITY (" & GetIdentitySeed("Orders") & ",1)"
                Dim strOrderItemSeed As String = "ALTER TABLE OrderItems ALTER COLUMN Id IDENTITY (" & GetIdentitySeed("OrderItems") & ",1)"

                ' The seed strings were built before this connection opens; each GetIdentitySeed
                ' call opens and closes its own connection.
                Dim cn As SqlCeConnection = New SqlCeConnection(strLocalConn)
                cn.Open()

                Dim cmd As SqlCeCommand = New SqlCeCommand()
                cmd.Connection = cn

                cmd.CommandText = strProductSeed
                cmd.ExecuteNonQuery()

                cmd.CommandText = strOrderSeed
                cmd.ExecuteNonQuery()

                cmd.CommandText = strOrderItemSeed
                cmd.ExecuteNonQuery()

                cn.Close()

            Catch ex As SqlCeException
                MsgBox(ex.Message)
                ' The half-made database is removed, so Sync Data or the next start sets it up again.
                File.Delete(strLocalDB)
            Finally
                repl.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs one merge synchronization of the existing database. Unlike InitializeDB, it neither
    ''' reseeds identities nor removes the file on error; it only shows the message.
    ''' </summary>
    Private Sub SyncDB()
        Dim repl As SqlCeReplication = Nothing
        Try
            ' Initialize Replication Object
            repl = InitializeReplicationObject()

            ' Synchronize
            repl.Synchronize()
        Catch ex As SqlCeException
            MsgBox(ex.Message)
        Finally
            repl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the five product pickers and blanks their quantities, so the new-order tab starts
    ''' empty each time it is chosen.
    ''' </summary>
    Private Sub BindAddOrderFields()
        ' Without a database (its first synchronization failed) there is nothing to show.
        If Not File.Exists(strLocalDB) Then Exit Sub
        Dim Conn As SqlCeConnection
        Conn = New SqlCeConnection(strLocalConn)
        Conn.Open()
        Dim Adapter As SqlCeDataAdapter
        Dim DS1 As New DataSet
        Dim DS2 As New DataSet
        Dim DS3 As New DataSet
        Dim DS4 As New DataSet
        Dim DS5 As New DataSet
        Dim sqlText As String

        sqlText = "Select Id, ProductName from Products"
        Adapter = New SqlCeDataAdapter(sqlText, Conn)
        ' Each combo box gets its own DataSet. Binding all five to one table would share one
        ' position between them, and every picker would then show the same product.
        Adapter.Fill(DS1)
        Adapter.Fill(DS2)
        Adapter.Fill(DS3)
        Adapter.Fill(DS4)
        Adapter.Fill(DS5)
        Me.cboItem1.DataSource = DS1.Tables(0)
        Me.cboItem1.DisplayMember = "ProductName"
        Me.cboItem1.ValueMember = "Id"
        Me.cboItem2.DataSource = DS2.Tables(0)
        Me.cboItem2.DisplayMember = "ProductName"
        Me.cboItem2.ValueMember = "Id"
        Me.cboItem3.DataSource = DS3.Tables(0)
        Me.cboItem3.DisplayMember = "ProductName"
        Me.cboItem3.ValueMember = "Id"
        Me.cboItem4.DataSource = DS4.Tables(0)
        Me.cboItem4.DisplayMember = "ProductName"
        Me.cboItem4.ValueMember = "Id"
        Me.cboItem5.DataSource = DS5.Tables(0)
        Me.cboItem5.DisplayMember = "ProductName"
        Me.cboItem5.ValueMember = "Id"

        ' Empty quantity boxes mark rows as unused; cmdSubmit_Click writes only the rows whose box
        ' has text.
        Me.txtQty1.Text = ""
        Me.txtQty2.Text = ""
        Me.txtQty3.Text = ""
        Me.txtQty4.Text = ""
        Me.txtQty5.Text = ""

        Conn.Close()
    End Sub

    ''' <summary>
    ''' Inserts an order stamped with the current time and reads back its Id. It then adds one
    ''' OrderItems row for each filled quantity box and returns to the orders tab.
    ''' </summary>
    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click

        Dim sqlText As String
        Dim cmd As SqlCeCommand
        Dim Conn As SqlCeConnection
        Dim Adapter As SqlCeDataAdapter
        Dim DSt As DataSet
        Dim CurrentOrder As Integer

        Try

            'connection
            Conn = New SqlCeConnection(strLocalConn)
            Conn.Open()

            'Create Order
            sqlText = "INSERT INTO ORDERS (OrderDate) VALUES ('" & Now & "')"
            cmd = New SqlCeCommand()
            cmd.Connection = Conn
            cmd.CommandText = sqlText
            cmd.ExecuteNonQuery()

            'get current orderid
            DSt = New DataSet
            ' The new order's Id is the identity its insert just gave it, on the same connection.
            sqlText = "SELECT @@IDENTITY"
            Adapter = New SqlCeDataAdapter(sqlText, Conn)
            Adapter.Fill(DSt)
            ' The single cell of the one result row is the new order's Id; every item row below is
            ' linked to it.
            CurrentOrder = CInt(DSt.Tables(0).Rows(0).Item(0))

            'Add Items

            'Item 1
            If Me.txtQty1.Text <> "" Then
                ' Each of the five blocks follows this pattern with its own row's controls. The
                ' product is whatever that combo box shows, and the quantity is passed as the
                ' typed text.
                sqlText = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (@OrderId, @ProductId, @Quantity)"
                cmd = New SqlCeCommand()
                cmd.Connection = Conn
                cmd.CommandText = sqlText
                cmd.Parameters.AddWithValue("@OrderId", CurrentOrder)
                cmd.Parameters.AddWithValue("@ProductId", Me.cboItem1.SelectedValue)
                cmd.Parameters.AddWithValue("@Quantity", Me.txtQty1.Text)
                cmd.ExecuteNonQuery()
            End If

            'Item 2
            If Me.txtQty2.Text <> "" Then
                sqlText = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (@OrderId, @ProductId, @Quantity)"
                cmd = New SqlCeCommand()
                cmd.Connection = Conn
                cmd.CommandText = sqlText
                cmd.Parameters.AddWithValue("@OrderId", CurrentOrder)
                cmd.Parameters.AddWithValue("@ProductId", Me.cboItem2.SelectedValue)
                cmd.Parameters.AddWithValue("@Quantity", Me.txtQty2.Text)
                cmd.ExecuteNonQuery()
            End If

            'Item 3
            If Me.txtQty3.Text <> "" Then
                sqlText = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (@OrderId, @ProductId, @Quantity)"
                cmd = New SqlCeCommand()
                cmd.Connection = Conn
                cmd.CommandText = sqlText
                cmd.Parameters.AddWithValue("@OrderId", CurrentOrder)
                cmd.Parameters.AddWithValue("@ProductId", Me.cboItem3.SelectedValue)
                cmd.Parameters.AddWithValue("@Quantity", Me.txtQty3.Text)
                cmd.ExecuteNonQuery()
            End If

            'Item 4
            If Me.txtQty4.Text <> "" Then
                sqlText = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (@OrderId, @ProductId, @Quantity)"
                cmd = New SqlCeCommand()
                cmd.Connection = Conn
                cmd.CommandText = sqlText
                cmd.Parameters.AddWithValue("@OrderId", CurrentOrder)
                cmd.Parameters.AddWithValue("@ProductId", Me.cboItem4.SelectedValue)
                cmd.Parameters.AddWithValue("@Quantity", Me.txtQty4.Text)
                cmd.ExecuteNonQuery()
            End If

            'Item 5
            If Me.txtQty5.Text <> "" Then
                sqlText = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (@OrderId, @ProductId, @Quantity)"
                cmd = New SqlCeCommand()
                cmd.Connection = Conn
                cmd.CommandText = sqlText
                cmd.Parameters.AddWithValue("@OrderId", CurrentOrder)
                cmd.Parameters.AddWithValue("@ProductId", Me.cboItem5.SelectedValue)
                cmd.Parameters.AddWithValue("@Quantity", Me.txtQty5.Text)
                cmd.ExecuteNonQuery()
            End If

            Conn.Close()

        Catch ex As SqlCeException
            MsgBox(ex.Message)
        Finally
            If Not Conn Is Nothing Then Conn.Close()
        End Try

        ' Switching to the first tab raises tabMain_SelectedIndexChanged, which rebinds the orders
        ' list so the new order appears. This happens even after an error.
        Me.tabMain.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Index 0 is the orders view and index 1 the new-order entry; other tabs trigger no bind.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        If initialized Then
            If Me.tabMain.SelectedIndex = 0 Then
                BindViewOrdersFields()
            ElseIf Me.tabMain.SelectedIndex = 1 Then
                BindAddOrderFields()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only on picks the user makes. It saves the index first so that BindViewOrdersFields
    ''' restores it, and the rebind refreshes the items grid for that order.
    ''' </summary>
    Private Sub cboOrders_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOrders.SelectedIndexChanged
        If Not bindingFields Then
            selectedOrderIndex = Me.cboOrders.SelectedIndex
            BindViewOrdersFields()
        End If
    End Sub


    ''' <summary>
    ''' Reloads config.xml on every call and returns the inner text of the first direct child of the
    ''' root element whose name equals item exactly, case included; nested elements are not
    ''' searched. When nothing matches, strRet is never assigned and Nothing is returned.
    ''' </summary>
    Private Function GetConfigItem(ByVal item As String) As String
        Dim strRet As String
        Dim xmlDoc As New XmlDocument
        Dim strConfigFile As String = "\Program Files\MergeOrdersPPCClient\config.xml"

        'Load config file
        xmlDoc.Load(strConfigFile)

        Dim currentNode As XmlNode
        For Each currentNode In xmlDoc.DocumentElement.ChildNodes
            If currentNode.Name = item Then
                strRet = currentNode.InnerText
                Exit For
            End If
        Next
        Return strRet
    End Function

    ''' <summary>
    ''' Reads eight config.xml entries, each through a separate load of the file. The subscriber
    ''' connection string names the same .sdf as strLocalDB in OLE DB provider form. InitializeDB
    ''' and SyncDB dispose the returned object in their Finally blocks.
    ''' </summary>
    Private Function InitializeReplicationObject() As SqlCeReplication
        Dim repl As SqlCeReplication = Nothing
        repl = New SqlCeReplication()
        repl.InternetUrl = GetConfigItem("URL")
        repl.InternetLogin = GetConfigItem("ID")
        repl.InternetPassword = GetConfigItem("PASSWORD")
        repl.Publisher = GetConfigItem("PUBLISHER")
        repl.PublisherDatabase = GetConfigItem("PUBLISHER_DATABASE")
        repl.PublisherLogin = GetConfigItem("PUBLISHER_ID")
        repl.PublisherPassword = GetConfigItem("PUBLISHER_PASSWORD")
        repl.Publication = GetConfigItem("PUBLICATION")
        repl.SubscriberConnectionString = "Provider=Microsoft.SQLSERVER.OLEDB.CE.2.0;Data Source=\Program Files\MergeOrdersPPCClient\MergeOrders.sdf;password=test"
        repl.Subscriber = "MergeOrdersPPCClient"
        InitializeReplicationObject = repl
    End Function

    ''' <summary>
    ''' Gives the identity seed for table as text for the ALTER statement. The table name is spliced
    ''' into the query, and the only callers pass the three fixed table names.
    ''' </summary>
    Private Function GetIdentitySeed(ByVal table As String) As String

        Dim Conn As SqlCeConnection = New SqlCeConnection(strLocalConn)
        Conn.Open()

        ' CInt(strSeed) below needs IDENTITY_SEED to be present in config.xml and numeric.
        Dim strSeed As String = GetConfigItem("IDENTITY_SEED")

        Dim Adapter As SqlCeDataAdapter
        Dim DSr As DataSet = New DataSet
        Dim sqlText As String = "SELECT Max(Id) from " & table
        Dim currentID As Integer
        Adapter = New SqlCeDataAdapter(sqlText, Conn)
        Adapter.Fill(DSr)
        ' Max over an empty table is DBNull, which leaves currentID at 0, so the configured seed
        ' is returned.
        If Not IsDBNull(DSr.Tables(0).Rows(0).Item(0)) Then
            currentID = CInt(DSr.Tables(0).Rows(0).Item(0))
        End If
        Conn.Close()

        ' Returns the configured seed unless this device already holds that Id or higher ones. For
        ' example, with IDENTITY_SEED 10000, a max Id of 10250 gives "10251" and a max Id of 40
        ' gives "10000".
        If currentID >= CInt(strSeed) Then
            Return CStr(currentID + 1)
        Else
            Return strSeed
        End If

    End Function

End Class
