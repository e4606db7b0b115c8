''' <summary>
''' Keeps orders in a local SQL Server CE database on the device and moves them to and from a server
''' through Remote Data Access. On Load, InitializeDB creates the database and calls SyncDB only
''' when the file is missing. On an existing file, the Sync Data menu calls SyncDB, which pushes the
''' tracked tables, drops them, pulls them again and reseeds their identity columns. The first tab
''' lists orders and the items of the selected one, and the second offers five product and quantity
''' rows that cmdSubmit saves as one new order. Settings come from config.xml, and the flags
''' initialized and bindingFields keep control events from rebinding at the wrong time.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Entry point: runs the message loop on a new frmMain.
    ''' </summary>
    Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Every local step uses this one path: the existence checks, the engine that creates the file,
    ''' and the delete after a failed pull.
    ''' </summary>
    Private strLocalDB As String = "\Program Files\RDAOrdersPPCClient\RDAOrders.sdf"
    ''' <summary>
    ''' Used to open connections and create the file, and, with a provider prefix added in SyncDB,
    ''' as the RDA local connection for the same file.
    ''' </summary>
    Private strLocalConn = "Data Source=" & strLocalDB & ";password=test"
    ''' <summary>
    ''' Stays False until Load has run InitializeDB, so tab changes raised before then bind nothing.
    ''' </summary>
    Private initialized As Boolean = False
    ''' <summary>
    ''' True while cboOrders is being refilled, so the SelectedIndexChanged events raised by setting
    ''' DataSource and SelectedIndex neither store an index nor rebind again.
    ''' </summary>
    Private bindingFields As Boolean = False
    ''' <summary>
    ''' Position in cboOrders last picked by the user, kept across rebinds so that refreshing the
    ''' list does not jump back to the first order.
    ''' </summary>
    Private selectedOrderIndex As Integer = 0

    Private Sub mnuMainSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainSync.Click

        ' A database that a failed sync removed is made and pulled again.
        If System.IO.File.Exists(strLocalDB) Then SyncDB() Else InitializeDB()
        BindViewOrdersFields()

    End Sub

    Private Sub mnuMainExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainExit.Click

        Application.Exit()

    End Sub

    ''' <summary>
    ''' Refills the order list and the item grid from the local database, reading Orders first and
    ''' then the OrderItems of whichever order ends up selected.
    ''' </summary>
    Private Sub BindViewOrdersFields()

        ' Without a database (not made, or removed by a sync that failed) there is nothing to show.
        If Not System.IO.File.Exists(strLocalDB) Then Exit Sub
        Dim conn As New SqlServerCe.SqlCeConnection(strLocalConn)
        conn.Open()
        'get order cboOrders data
        Dim strSQL As String = "Select Id, OrderDate from Orders"
        Dim ad As New SqlServerCe.SqlCeDataAdapter(strSQL, conn)
        Dim ds As New DataSet()
        ad.Fill(ds)
        ' cboOrders_SelectedIndexChanged returns at once while this is True, so the binding below
        ' cannot re-enter this method.
        bindingFields = True
        Me.cboOrders.DataSource = ds.Tables(0)
        Me.cboOrders.DisplayMember = "OrderDate"
        Me.cboOrders.ValueMember = "Id"
        ' Restores the order the user last picked, or the last one when the refreshed list is
        ' shorter; an empty list selects none.
        Me.cboOrders.SelectedIndex = Math.Min(selectedOrderIndex, Me.cboOrders.Items.Count - 1)
        ' With no selection SelectedValue is Nothing, which CType turns into 0, so the item query
        ' then asks for OrderId 0.
        Dim OrderId = CType(Me.cboOrders.SelectedValue, Integer)
        'get order line items
        bindingFields = False
        ' bindingFields was cleared just above, once the selection is settled, so later picks by
        ' the user reach cboOrders_SelectedIndexChanged; the join adds each item's product name
        ' and code.
        strSQL = "SELECT Products.ProductName, Products.ProductCode, OrderItems.Quantity, OrderItems.Id, OrderItems.OrderId FROM OrderItems INNER JOIN Products ON OrderItems.ProductId = Products.Id WHERE  OrderItems.OrderId = " & OrderId
        ad = New SqlServerCe.SqlCeDataAdapter(strSQL, conn)
        ds = New DataSet()
        ad.Fill(ds)
        Me.dgOrderItems.DataSource = ds.Tables(0)
        conn.Close()
    End Sub

    ''' <summary>
    ''' Creates and fills the database only when the file is missing; an existing file keeps its
    ''' data until Sync Data is chosen.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'initialize db file and sync data
        InitializeDB()

        ' Set before the first bind, so from here on each tab change rebinds the page shown.
        initialized = True
        'bind form fields
        BindViewOrdersFields()

    End Sub

    ''' <summary>
    ''' Makes an empty database file and fills it through SyncDB, and does nothing when the file
    ''' exists; a SqlCeException, such as from CreateDatabase, is shown by its first error only.
    ''' </summary>
    Private Sub InitializeDB()

        Try
            If Not System.IO.File.Exists(strLocalDB) Then
                'create db
                Dim en As New SqlServerCe.SqlCeEngine(strLocalConn)
                en.CreateDatabase()
                en.Dispose()
                'sync data
                SyncDB()
            End If
        Catch sEx As SqlServerCe.SqlCeException
            MsgBox(sEx.Errors(0).Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the three local tables with fresh server copies. When Products already exists
    ''' locally, changes to Products, Orders and OrderItems are pushed first and the tables dropped,
    ''' so that Pull can create them anew; after the pulls each Id identity is reseeded. Errors are
    ''' shown in a message box, not thrown.
    ''' </summary>
    Private Sub SyncDB()

        Dim rda As SqlServerCe.SqlCeRemoteDataAccess
        Dim conn As SqlServerCe.SqlCeConnection
        Dim cmd As SqlServerCe.SqlCeCommand
        ' True from the pull until the seeds are set: the device's tables are dropped or not yet
        ' whole, and its own rows were pushed before the drop.
        Dim pulling As Boolean = False
        Try
            rda = New SqlServerCe.SqlCeRemoteDataAccess
            ' Login, password and URL for the server agent, and REMOTECONN, the server connection
            ' string used by every Push and Pull, all come from config.xml.
            rda.InternetLogin = GetConfigItem("ID")
            rda.InternetPassword = GetConfigItem("PASSWORD")
            rda.InternetUrl = GetConfigItem("URL")
            ' RDA takes an OLE DB string, so the provider name goes in front of the local
            ' connection string.
            rda.LocalConnectionString = "Provider=Microsoft.SQLSERVER.OLEDB.CE.2.0;" & strLocalConn
            Dim REMOTECONN = GetConfigItem("REMOTECONN")
            'check for presence of data
            conn = New SqlServerCe.SqlCeConnection(strLocalConn)
            conn.Open()
            ' The Products table alone is taken as the sign that an earlier pull happened.
            Dim strSQL As String = "Select * from INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME='Products'"
            Dim ad As New SqlServerCe.SqlCeDataAdapter(strSQL, conn)
            Dim ds As New DataSet()
            ad.Fill(ds)
            conn.Close()
            If ds.Tables(0).Rows.Count > 0 Then
                'purge existing data
                rda.Push("Products", REMOTECONN)
                rda.Push("Orders", REMOTECONN)
                rda.Push("OrderItems", REMOTECONN)
                conn = New SqlServerCe.SqlCeConnection(strLocalConn)
                conn.Open()
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = conn
                ' The drops run only after all three pushes succeeded.
                cmd.CommandText = "DROP TABLE Products"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DROP TABLE Orders"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DROP TABLE OrderItems"
                cmd.ExecuteNonQuery()
                conn.Close()
            End If
            'pull new data
            pulling = True
            ' TrackingOn records later local changes for the next Push; rows the server rejects on
            ' push are logged to the named error table.
            rda.Pull("Products", "Select * from Products", REMOTECONN, SqlServerCe.RdaTrackOption.TrackingOn, "ProductsErrors")
            rda.Pull("Orders", "Select * from Orders", REMOTECONN, SqlServerCe.RdaTrackOption.TrackingOn, "OrdersErrors")
            rda.Pull("OrderItems", "Select * from OrderItems", REMOTECONN, SqlServerCe.RdaTrackOption.TrackingOn, "OrderItemsErrors")
            ' Seeds are built only after the pulls, since GetIdentitySeed looks at each table's
            ' highest pulled Id.
            Dim InitIdentityProductsSql As String = "ALTER TABLE Products ALTER COLUMN Id IDENTITY (" & GetIdentitySeed("Products") & ",1)"
            Dim InitIdentityOrdersSql As String = "ALTER TABLE Orders ALTER COLUMN Id IDENTITY (" & GetIdentitySeed("Orders") & ",1)"
            Dim InitIdentityOrderItemsSql As String = "ALTER TABLE OrderItems ALTER COLUMN Id IDENTITY (" & GetIdentitySeed("OrderItems") & ",1)"
            'init identity fields
            conn = New SqlServerCe.SqlCeConnection(strLocalConn)
            conn.Open()
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = conn
            cmd.CommandText = InitIdentityProductsSql
            cmd.ExecuteNonQuery()
            cmd.CommandText = InitIdentityOrdersSql
            cmd.ExecuteNonQuery()
            cmd.CommandText = InitIdentityOrderItemsSql
            cmd.ExecuteNonQuery()
            conn.Close()
            ' Reached only when all pulls and ALTERs succeeded, so the Finally keeps the file.
            pulling = False
        Catch sEx As SqlServerCe.SqlCeException
            MsgBox(sEx.Message)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' conn may still be open if a step between its Open and Close threw.
            If Not conn Is Nothing AndAlso conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            rda.Dispose()
            ' A database left without its tables is removed, so Sync Data or the next start pulls it again.
            If pulling Then System.IO.File.Delete(strLocalDB)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the five product pickers on the entry tab and empties the quantities. The same query
    ''' fills five separate DataSets so each combo has its own table; combos bound to one shared
    ''' table would share a currency manager and move their selections together.
    ''' </summary>
    Private Sub BindAddOrderFields()

        ' Without a database (not made, or removed by a sync that failed) there is nothing to show.
        If Not System.IO.File.Exists(strLocalDB) Then Exit Sub
        Dim conn As New SqlServerCe.SqlCeConnection(strLocalConn)
        conn.Open()
        Dim strSQL As String = "Select Id, ProductName from Products"
        Dim ad As New SqlServerCe.SqlCeDataAdapter(strSQL, conn)
        Dim ds, ds1, ds2, ds3, ds4 As New DataSet()
        ad.Fill(ds)
        ad.Fill(ds1)
        ad.Fill(ds2)
        ad.Fill(ds3)
        ad.Fill(ds4)
        Me.cboItem1.DataSource = ds.Tables(0)
        Me.cboItem1.DisplayMember = "ProductName"
        Me.cboItem1.ValueMember = "Id"
        Me.cboItem2.DataSource = ds1.Tables(0)
        Me.cboItem2.DisplayMember = "ProductName"
        Me.cboItem2.ValueMember = "Id"
        Me.cboItem3.DataSource = ds2.Tables(0)
        Me.cboItem3.DisplayMember = "ProductName"
        Me.cboItem3.ValueMember = "Id"
        Me.cboItem4.DataSource = ds3.Tables(0)
        Me.cboItem4.DisplayMember = "ProductName"
        Me.cboItem4.ValueMember = "Id"
        Me.cboItem5.DataSource = ds4.Tables(0)
        Me.cboItem5.DisplayMember = "ProductName"
        Me.cboItem5.ValueMember = "Id"
        'clear qty fields
        Me.txtQty1.Text = ""
        Me.txtQty2.Text = ""
        Me.txtQty3.Text = ""
        Me.txtQty4.Text = ""
        Me.txtQty5.Text = ""
        conn.Close()

    End Sub

    ''' <summary>
    ''' Saves the entry tab as one order: an Orders row stamped with the current time, then one
    ''' OrderItems row for each row whose quantity box is not empty, all on one connection.
    ''' </summary>
    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim conn As SqlServerCe.SqlCeConnection
        Dim sql As String
        Dim OrderID As Integer
        Try
            'create parent doc
            conn = New SqlServerCe.SqlCeConnection(strLocalConn)
            conn.Open()
            ' Now() becomes text through string concatenation, so the stored date follows the
            ' device's culture format.
            sql = "INSERT INTO ORDERS (OrderDate) VALUES ('" & Now() & "')"
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = conn
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            'create detail records
            Dim ds As New DataSet()
            ' The new order's Id is read as the highest Id in Orders; the identity counts up by
            ' one from a seed above every pulled Id, so the row just inserted holds the maximum.
            sql = "SELECT Max(Id) from Orders"
            Dim ad As New SqlServerCe.SqlCeDataAdapter(sql, conn)
            ad.Fill(ds)
            OrderID = CType(ds.Tables(0).Rows(0)(0), Integer)
            ' Each row stands alone: the product is the combo's SelectedValue, and the quantity is
            ' passed as the box's text.
            If Me.txtQty1.Text <> "" Then
                sql = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (" & OrderID & ", ?, ?)"
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("ProductId", Me.cboItem1.SelectedValue))
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("Quantity", Me.txtQty1.Text))
                cmd.ExecuteNonQuery()
            End If
            If Me.txtQty2.Text <> "" Then
                sql = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (" & OrderID & ", ?, ?)"
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("ProductId", Me.cboItem2.SelectedValue))
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("Quantity", Me.txtQty2.Text))
                cmd.ExecuteNonQuery()
            End If
            If Me.txtQty3.Text <> "" Then
                sql = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (" & OrderID & ", ?, ?)"
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("ProductId", Me.cboItem3.SelectedValue))
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("Quantity", Me.txtQty3.Text))
                cmd.ExecuteNonQuery()
            End If
            If Me.txtQty4.Text <> "" Then
                sql = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (" & OrderID & ", ?, ?)"
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("ProductId", Me.cboItem4.SelectedValue))
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("Quantity", Me.txtQty4.Text))
                cmd.ExecuteNonQuery()
            End If
            If Me.txtQty5.Text <> "" Then
                sql = "INSERT INTO ORDERITEMS (OrderId, ProductId, Quantity) VALUES (" & OrderID & ", ?, ?)"
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("ProductId", Me.cboItem5.SelectedValue))
                cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("Quantity", Me.txtQty5.Text))
                cmd.ExecuteNonQuery()
            End If
            conn.Close()
        Catch sEx As SqlServerCe.SqlCeException
            MsgBox(sEx.Message)
        Finally
            ' Closes after a failure part way; rows inserted before the failure are not undone.
            If Not conn Is Nothing Then conn.Close()
        End Try

        'set focus to view order tab
        Me.tabMain.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebinds the page being shown: tab 0 reloads orders, and tab 1 reloads products and clears
    ''' the quantities, so typed entries are lost when leaving tab 1 and coming back.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged

        If initialized Then
            If Me.tabMain.SelectedIndex = 0 Then
                BindViewOrdersFields()
            ElseIf Me.tabMain.SelectedIndex = 1 Then
                BindAddOrderFields()
            End If
        Else
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Stores the user's pick and rebinds, which refills cboOrders and restores that position
    ''' through selectedOrderIndex; bindingFields keeps the refill from calling this again.
    ''' </summary>
    Private Sub cboOrders_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOrders.SelectedIndexChanged
        If bindingFields Then
            Exit Sub
        Else
            selectedOrderIndex = Me.cboOrders.SelectedIndex
            BindViewOrdersFields()
        End If
    End Sub

    ''' <summary>
    ''' Reads config.xml on every call and returns the inner text of the first direct child of the
    ''' root whose name equals item, or Nothing when none matches; with XmlResolver cleared, loading
    ''' resolves no external resources.
    ''' </summary>
    Private Function GetConfigItem(ByVal item As String) As String

        Dim doc As New System.Xml.XmlDocument
        doc.XmlResolver = Nothing
        Dim Path As String = "\Program Files\RDAOrdersPPCClient\config.xml"
        Dim Value As String
        doc.Load(Path)
        For Each child As System.Xml.XmlNode In doc.DocumentElement.ChildNodes
            If child.Name = item Then
                Value = child.InnerText
                Exit For
            End If
        Next
        Return Value

    End Function

    ''' <summary>
    ''' Returns the identity seed as text for the ALTER TABLE statement: IDENTITY_SEED, or the
    ''' highest pulled Id + 1 when that Id has reached it. IDENTITY_SEED must hold an integer.
    ''' </summary>
    Private Function GetIdentitySeed(ByVal table As String) As String

        Dim conn As New SqlServerCe.SqlCeConnection(strLocalConn)
        conn.Open()
        Dim IdentitySeed = GetConfigItem("IDENTITY_SEED")
        Dim ds As New DataSet()
        Dim strsql As String = "SELECT Max(Id) from " & table
        Dim ad As New SqlServerCe.SqlCeDataAdapter(strsql, conn)
        ad.Fill(ds)
        Dim CurrMaxId As Integer = 0
        ' Max over an empty table returns one row holding DBNull, which leaves CurrMaxId at 0.
        If Not IsDBNull(ds.Tables(0).Rows(0)(0)) Then
            CurrMaxId = CType(ds.Tables(0).Rows(0)(0), Integer)
        End If
        conn.Close()
        ' With IDENTITY_SEED 1000, a highest Id of 1005 gives "1006", 40 gives "1000", and an
        ' empty table, read as 0, gives "1000".
        If CurrMaxId >= CType(IdentitySeed, Integer) Then
            Return CStr(CurrMaxId + 1)
        Else
            Return IdentitySeed
        End If

    End Function

End Class
