Imports System.IO
Imports System.Windows.Forms
Imports MySqlConnector
Imports Xunit

' The Orders clients' own form (012 merge replication, 021 remote data access) on the SQL CE
' stand-in, synchronizing with the Orders database on MariaDB.
Public Class OrdersClientTests

    Private Const DBConn As String = "Server=127.0.0.1;Port=3306;Database=Orders;User ID=app;Password=app"

    ' The client started for the first time: its config.xml in place, no device database yet.
    Private Shared Function Start(ByVal client As String) As Form
        Dim dir As String = "/Program Files/" & client
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, client, "config.xml"), dir & "/config.xml", True)
        For Each f As String In Directory.GetFiles(dir, "*.sdf")
            File.Delete(f)
        Next
        Return Open(client)
    End Function

    ' The client started again, on what its last start left.
    Private Shared Function Open(ByVal client As String) As Form
        Dim form As Form = CType(Activator.CreateInstance(Type.GetType(client & ".frmMain, " & client)), Form)
        form.Show()
        Return form
    End Function

    Private Shared Function OrderIds(ByVal form As Form) As List(Of Integer)
        Dim ids As New List(Of Integer)
        For Each row As DataRow In CType(CType(Ctl(form, "cboOrders"), ComboBox).DataSource, DataTable).Rows
            ids.Add(CInt(row("Id")))
        Next
        Return ids
    End Function

    ' Add Order tab: 4 of the first product and 7 of the second.
    Private Shared Sub AddOrder(ByVal form As Form)
        CType(Ctl(form, "tabMain"), TabControl).SelectedIndex = 1
        Ctl(form, "txtQty1").Text = "4"
        CType(Ctl(form, "cboItem2"), ComboBox).SelectedIndex = 1
        Ctl(form, "txtQty2").Text = "7"
        Click(form, "cmdSubmit_Click")
    End Sub

    ' The items the View Orders tab shows for the order.
    Private Shared Function ItemCount(ByVal form As Form, ByVal id As Integer) As Integer
        CType(Ctl(form, "cboOrders"), ComboBox).SelectedIndex = OrderIds(form).IndexOf(id)
        Return CType(CType(Ctl(form, "dgOrderItems"), DataGrid).DataSource, DataTable).Rows.Count
    End Function

    Private Shared Function Scalar(ByVal sql As String, Optional ByVal id As Integer = 0) As Object
        Using conn As New MySqlConnection(DBConn), cmd As New MySqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@id", id)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Theory>
    <InlineData("MergeOrdersPPCClient")>
    <InlineData("RDAOrdersPPCClient")>
    Public Sub FirstStartShowsTheServersOrders(ByVal client As String)
        Dim form As Form = Start(client)
        Try
            Assert.Equal(CInt(Scalar("SELECT COUNT(*) FROM Orders")), OrderIds(form).Count)
            Assert.Contains(1, OrderIds(form))
            ' The first order's items, with their products.
            Assert.Equal(2, CType(CType(Ctl(form, "dgOrderItems"), DataGrid).DataSource, DataTable).Rows.Count)
        Finally
            form.Close()
        End Try
    End Sub

    ' The last order, chosen on the device, is gone from the server when the device syncs.
    <Theory>
    <InlineData("MergeOrdersPPCClient")>
    <InlineData("RDAOrdersPPCClient")>
    Public Sub SyncAfterTheChosenOrderIsGoneShowsTheOrdersLeft(ByVal client As String)
        Dim gone As Integer = 900000 + CInt(Scalar("SELECT COUNT(*) FROM Orders"))
        Scalar("INSERT INTO Orders (Id, OrderDate) VALUES (@id, '2024-08-10 10:00:00')", gone)
        Dim form As Form = Start(client)
        Try
            CType(Ctl(form, "cboOrders"), ComboBox).SelectedIndex = OrderIds(form).IndexOf(gone)
            Scalar("DELETE FROM Orders WHERE Id = @id", gone)
            Click(form, "mnuMainSync_Click")
            Assert.DoesNotContain(gone, OrderIds(form))
            Assert.Equal(OrderIds(form).Count - 1, CType(Ctl(form, "cboOrders"), ComboBox).SelectedIndex)
        Finally
            form.Close()
        End Try
    End Sub

    ' A first start whose sync fails (the server's database misnamed) shows why and goes on, and
    ' Sync Data sets it up once the server answers.
    <Theory>
    <InlineData("MergeOrdersPPCClient", "MergeOrders.sdf", ">Orders</PUBLISHER_DATABASE>", ">NoOrders</PUBLISHER_DATABASE>")>
    <InlineData("RDAOrdersPPCClient", "RDAOrders.sdf", "Initial Catalog=Orders;", "Initial Catalog=NoOrders;")>
    Public Sub FirstStartThatCannotSyncIsSetUpBySyncData(ByVal client As String, ByVal db As String, ByVal name As String, ByVal wrong As String)
        Dim config As String = "/Program Files/" & client & "/config.xml"
        Start(client).Close()
        File.WriteAllText(config, File.ReadAllText(config).Replace(name, wrong))
        File.Delete("/Program Files/" & client & "/" & db)
        Dim first As Form = CType(Activator.CreateInstance(Type.GetType(client & ".frmMain, " & client)), Form)
        Try
            Assert.NotEmpty(Click(first, "frmMain_Load"))
            CType(Ctl(first, "tabMain"), TabControl).SelectedIndex = 1
            Click(first, "tabMain_SelectedIndexChanged")
            File.WriteAllText(config, File.ReadAllText(config).Replace(wrong, name))
            Click(first, "mnuMainSync_Click")
            Assert.Equal(CInt(Scalar("SELECT COUNT(*) FROM Orders")), OrderIds(first).Count)
        Finally
            first.Close()
        End Try
    End Sub

    ' The server's order lies above the device's Id; for 021, which seeds above the pulled Ids by
    ' its own code, below it.
    <Theory>
    <InlineData("MergeOrdersPPCClient", 5000)>
    <InlineData("RDAOrdersPPCClient", -4000)>
    Public Sub SyncSendsTheDeviceOrderAndBringsTheServersOrder(ByVal client As String, ByVal offset As Integer)
        Dim form As Form = Start(client)
        Try
            AddOrder(form)
            Dim deviceId As Integer = OrderIds(form).Max()
            Assert.True(deviceId >= 10000)

            Dim serverId As Integer = deviceId + offset
            Scalar("INSERT INTO Orders (Id, OrderDate) VALUES (@id, '2024-08-09 10:00:00')", serverId)
            Assert.DoesNotContain(serverId, OrderIds(form))

            Click(form, "mnuMainSync_Click")
            Assert.Equal(11L, CLng(Scalar("SELECT SUM(Quantity) FROM OrderItems WHERE OrderId = @id", deviceId)))
            Assert.Contains(serverId, OrderIds(form))
            ' The device's next order takes the device's own next Id, and its items go on it.
            AddOrder(form)
            Assert.Contains(deviceId + 1, OrderIds(form))
            Assert.Equal(2, ItemCount(form, deviceId + 1))
            Assert.Equal(0, ItemCount(form, serverId))
        Finally
            form.Close()
        End Try
    End Sub

End Class
