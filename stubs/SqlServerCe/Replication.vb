' Stand-in for SQL Server CE's remote data access and merge replication (SqlCeRemoteDataAccess,
' SqlCeReplication, RdaTrackOption, AddOption in System.Data.SqlServerCe). The SQL Server side with
' its IIS agent is MariaDB, reached through MySqlConnector: the OLE DB connection string, or the
' Publisher settings, name the server and database; the Internet URL and logins are accepted as
' they are. Rows added or changed on the device are tracked by triggers in the table __sysChanges.
Imports System.Collections.Generic
Imports System.Data.Common
Imports Mono.Data.Sqlite
Imports MySqlConnector

Namespace System.Data.SqlServerCe

    Public Enum RdaTrackOption
        TrackingOn = 1
    End Enum

    Public Enum AddOption
        CreateDatabase = 1
    End Enum

    Public Class SqlCeRemoteDataAccess
        Implements IDisposable

        Public InternetUrl As String
        Public InternetLogin As String
        Public InternetPassword As String
        Public LocalConnectionString As String

        ' Creates the local table from the query's columns and copies its rows. The error table
        ' is accepted: push errors surface as SqlCeException instead.
        Public Sub Pull(ByVal localTableName As String, ByVal sqlSelectString As String, ByVal oleDBConnectionString As String, ByVal trackOption As RdaTrackOption, ByVal errorTable As String)
            CeRemote.Run(LocalConnectionString, CeRemote.FromOleDb(oleDBConnectionString), _
                Sub(device, server) CeRemote.Copy(device, localTableName, sqlSelectString, server, True))
        End Sub

        ' Sends the rows added or changed on the device since the pull.
        Public Sub Push(ByVal localTableName As String, ByVal oleDBConnectionString As String)
            CeRemote.Run(LocalConnectionString, CeRemote.FromOleDb(oleDBConnectionString), _
                Sub(device, server) CeRemote.Push(device, localTableName, server))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class SqlCeReplication
        Implements IDisposable

        Public InternetUrl As String
        Public InternetLogin As String
        Public InternetPassword As String
        Public Publisher As String
        Public PublisherDatabase As String
        Public PublisherLogin As String
        Public PublisherPassword As String
        Public Publication As String
        Public Subscriber As String
        Public SubscriberConnectionString As String

        Public Sub AddSubscription(ByVal options As AddOption)
            Call New SqlCeEngine(SubscriberConnectionString).CreateDatabase()
        End Sub

        ' For every table of the publisher database: the device's changes go to the server, then
        ' the device's rows are replaced by the server's (the table is made on first sync).
        Public Sub Synchronize()
            CeRemote.Run(SubscriberConnectionString, CeRemote.Server(Publisher, PublisherDatabase, PublisherLogin, PublisherPassword), _
                Sub(device, server)
                    Dim tables As New List(Of String)
                    Using cmd As New MySqlCommand("SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_TYPE = 'BASE TABLE'", server), r As MySqlDataReader = cmd.ExecuteReader()
                        While r.Read()
                            tables.Add(r.GetString(0))
                        End While
                    End Using
                    For Each t As String In tables
                        Dim exists As Boolean
                        Using cmd As New SqliteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE", device)
                            cmd.Parameters.AddWithValue("@t", t)
                            exists = CLng(cmd.ExecuteScalar()) > 0
                        End Using
                        If exists Then CeRemote.Push(device, t, server)
                        CeRemote.Copy(device, t, "SELECT * FROM " & t, server, Not exists)
                    Next
                End Sub)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Friend NotInheritable Class CeRemote

        Private Sub New()
        End Sub

        ' MySqlConnector's connection for a server given as "host".
        Friend Shared Function Server(ByVal host As String, ByVal database As String, ByVal login As String, ByVal password As String) As String
            Dim b As New MySqlConnectionStringBuilder()
            b.Server = host
            b.Database = database
            b.UserID = login
            b.Password = password
            Return b.ConnectionString
        End Function

        ' The server, database and login of an OLE DB connection string.
        Friend Shared Function FromOleDb(ByVal connectionString As String) As String
            Dim b As New DbConnectionStringBuilder()
            b.ConnectionString = connectionString
            Return Server(CStr(b("Data Source")), CStr(b("Initial Catalog")), CStr(b("User ID")), CStr(b("Password")))
        End Function

        ' Opens the device database and the server, runs the work, and surfaces failures as
        ' SqlCeException.
        Friend Shared Sub Run(ByVal deviceConnection As String, ByVal serverConnection As String, ByVal work As Action(Of SqliteConnection, MySqlConnection))
            Try
                Using device As SqliteConnection = CeSql.Open(deviceConnection), server As New MySqlConnection(serverConnection)
                    server.Open()
                    work(device, server)
                End Using
            Catch ex As SqliteException
                Throw CeSql.Failure(ex)
            Catch ex As MySqlException
                Throw New SqlCeException(ex.Message)
            End Try
        End Sub

        ' Copies the query's rows into the device table, first creating it from the query's
        ' columns (an auto-increment or single int key becomes the table's identity) or emptying it;
        ' a table emptied keeps its identity counter (the device's own seed).
        Friend Shared Sub Copy(ByVal device As SqliteConnection, ByVal table As String, ByVal sql As String, ByVal server As MySqlConnection, ByVal create As Boolean)
            Using cmd As New MySqlCommand(sql, server), r As MySqlDataReader = cmd.ExecuteReader(), tx As SqliteTransaction = device.BeginTransaction()
                Dim cols As New List(Of String)
                Dim defs As New List(Of String)
                Dim keys As New List(Of String)
                Dim ident As String = Nothing
                Dim schema As DataTable = r.GetSchemaTable()
                Dim keyCount As Integer = schema.Select("IsKey = True").Length
                For Each c As DataRow In schema.Rows
                    Dim name As String = "[" & CStr(c("ColumnName")) & "]"
                    Dim colType As String = CeType(CType(c("DataType"), Type))
                    cols.Add(name)
                    If CBool(c("IsAutoIncrement")) OrElse (CBool(c("IsKey")) AndAlso keyCount = 1 AndAlso colType = "int") Then
                        defs.Add(name & " INTEGER PRIMARY KEY AUTOINCREMENT")
                        ident = name
                    Else
                        defs.Add(name & " " & colType)
                        If CBool(c("IsKey")) Then keys.Add(name)
                    End If
                Next
                If keys.Count > 0 Then defs.Add("PRIMARY KEY (" & String.Join(", ", keys) & ")")
                Dim ddl As String = "CREATE TABLE [" & table & "] (" & String.Join(", ", defs) & ")"
                If Not create Then ddl = "DELETE FROM [" & table & "]"
                Dim seq As Object = If(create, Nothing, Exec(device, "SELECT seq FROM sqlite_sequence WHERE name = ?", table))
                Exec(device, ddl)
                Using ins As New SqliteCommand("INSERT INTO [" & table & "] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", cols.ConvertAll(Function(n) "?")) & ")", device)
                    While r.Read()
                        ins.Parameters.Clear()
                        For i As Integer = 0 To r.FieldCount - 1
                            Dim p As New SqliteParameter()
                            p.Value = r.GetValue(i)
                            ins.Parameters.Add(p)
                        Next
                        ins.ExecuteNonQuery()
                    End While
                End Using
                Exec(device, "CREATE TABLE IF NOT EXISTS __sysChanges (TableName nvarchar COLLATE NOCASE, RowId INTEGER, Operation nchar(1), PRIMARY KEY (TableName, RowId))")
                If create Then
                    Exec(device, "CREATE TRIGGER [__sysInsert_" & table & "] AFTER INSERT ON [" & table & "] BEGIN " & _
                        "INSERT OR REPLACE INTO __sysChanges VALUES ('" & table & "', NEW.rowid, 'I'); END")
                    Exec(device, "CREATE TRIGGER [__sysUpdate_" & table & "] AFTER UPDATE ON [" & table & "] BEGIN " & _
                        "INSERT OR IGNORE INTO __sysChanges VALUES ('" & table & "', NEW.rowid, 'U'); END")
                    ' A row added without its Id (NEW's Id is then -1) takes the counter's next Id when
                    ' free, as SQL CE's identity does, also below the highest Id in the table.
                    If ident IsNot Nothing Then Exec(device, "CREATE TRIGGER [__sysIdentity_" & table & "] BEFORE INSERT ON [" & table & "] WHEN NEW." & ident & " = -1 BEGIN " & _
                        "INSERT INTO [" & table & "] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", cols.ConvertAll(Function(n) If(n = ident, _
                        "(SELECT seq + 1 FROM sqlite_sequence WHERE name = '" & table & "' AND seq + 1 NOT IN (SELECT " & ident & " FROM [" & table & "]))", "NEW." & n))) & _
                        "); SELECT RAISE(IGNORE); END")
                End If
                If Not create Then Exec(device, "UPDATE sqlite_sequence SET seq = ? WHERE name = ?", seq, table)
                Exec(device, "DELETE FROM __sysChanges WHERE TableName = ?", table)
                tx.Commit()
            End Using
        End Sub

        ' Sends the table's tracked rows to the server's table of that name: added rows inserted
        ' with their Ids, changed rows updated by their key.
        Friend Shared Sub Push(ByVal device As SqliteConnection, ByVal table As String, ByVal server As MySqlConnection)
            Dim keys As New List(Of String)
            Using cmd As New SqliteCommand("PRAGMA table_info([" & table & "])", device), r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    If CLng(r("pk")) > 0 Then keys.Add(CStr(r("name")))
                End While
            End Using
            Dim ds As New DataSet()
            Using cmd As New SqliteCommand("SELECT c.Operation AS __sysOperation, t.* FROM [" & table & "] t INNER JOIN __sysChanges c ON c.TableName = @t AND c.RowId = t.rowid", device)
                cmd.Parameters.AddWithValue("@t", table)
                CeSql.Fill(cmd, ds)
            End Using
            Dim rows As DataTable = ds.Tables(0)
            Using tx As MySqlTransaction = server.BeginTransaction()
                For Each row As DataRow In rows.Rows
                    Dim names As New List(Of String)
                    Dim values As New List(Of String)
                    Dim sets As New List(Of String)
                    Dim cmd As New MySqlCommand("", server, tx)
                    For i As Integer = 1 To rows.Columns.Count - 1
                        Dim name As String = rows.Columns(i).ColumnName
                        names.Add("`" & name & "`")
                        values.Add("@p" & i)
                        sets.Add("`" & name & "` = @p" & i)
                        cmd.Parameters.AddWithValue("@p" & i, row(i))
                    Next
                    If CStr(row(0)) = "U" AndAlso keys.Count > 0 Then
                        cmd.CommandText = "UPDATE `" & table & "` SET " & String.Join(", ", sets) & " WHERE " & _
                            String.Join(" AND ", keys.ConvertAll(Function(k) "`" & k & "` = @p" & rows.Columns.IndexOf(k)))
                    Else
                        cmd.CommandText = "INSERT INTO `" & table & "` (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", values) & ")"
                    End If
                    cmd.ExecuteNonQuery()
                Next
                tx.Commit()
            End Using
            Exec(device, "DELETE FROM __sysChanges WHERE TableName = ?", table)
        End Sub

        Friend Shared Function Exec(ByVal device As SqliteConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using cmd As New SqliteCommand(sql, device)
                For Each v As Object In values
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = v})
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ' The SQL CE column type for a server column's type (as the stand-in's reader maps it back).
        Private Shared Function CeType(ByVal t As Type) As String
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32
                    Return "int"
                Case TypeCode.Int64, TypeCode.UInt64
                    Return "bigint"
                Case TypeCode.Boolean
                    Return "bit"
                Case TypeCode.Decimal
                    Return "numeric"
                Case TypeCode.Single, TypeCode.Double
                    Return "float"
                Case TypeCode.DateTime
                    Return "datetime"
                Case TypeCode.String
                    Return "nvarchar COLLATE NOCASE"
            End Select
            Return "image"
        End Function

    End Class

End Namespace
