' Stand-in for SQL Server CE (System.Data.SqlServerCe), which no registry serves: the shared
' plumbing of the stand-in. The .sdf file named by "Data Source=" is an SQLite database opened
' through Mono.Data.Sqlite; the SQL CE forms the device code uses are translated here.
Imports System.Data
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Friend NotInheritable Class CeSql

        Private Sub New()
        End Sub

        ' The file named by "Data Source=" (Provider= and password= are ignored). The device's
        ' backslash paths are kept; native SQLite gets them with this machine's separator.
        Friend Shared Function FilePath(ByVal connectionString As String) As String
            Dim b As New DbConnectionStringBuilder()
            b.ConnectionString = connectionString
            Dim path As String = CStr(b("Data Source"))
            If Global.System.IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
            Return path
        End Function

        Friend Shared Function Open(ByVal connectionString As String) As SqliteConnection
            Dim path As String = FilePath(connectionString)
            If Not File.Exists(path) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ File name = " & path & " ]")
            End If
            Dim conn As New SqliteConnection("Data Source=" & path)
            Try
                conn.Open()
            Catch ex As SqliteException
                Throw Failure(ex)
            End Try
            Return conn
        End Function

        ' SQLite's error as SqlCeException, without the "SQLite error" line Mono puts first.
        Friend Shared Function Failure(ByVal ex As SqliteException) As SqlCeException
            Return New SqlCeException(Regex.Replace(ex.Message, "^SQLite error\r?\n", ""))
        End Function

        Private Const Opts As RegexOptions = RegexOptions.IgnoreCase

        ' SQL CE forms that SQLite lacks: INFORMATION_SCHEMA.TABLES, ALTER COLUMN ... IDENTITY
        ' (seed, step) (the next Id kept in sqlite_sequence, so for the AUTOINCREMENT tables that
        ' replication makes), @@IDENTITY (the connection's last identity), and CE's
        ' case-insensitive text columns.
        Friend Shared Function Translate(ByVal sql As String, ByVal identity As Object) As String
            sql = Regex.Replace(sql, "@@IDENTITY\b", If(identity Is Nothing, "NULL", CStr(identity)), Opts)
            sql = Regex.Replace(sql, "\bINFORMATION_SCHEMA\.TABLES\b", _
                "(SELECT name COLLATE NOCASE AS TABLE_NAME, 'TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table')", Opts)
            Dim m As Match = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+(\w+)\s+ALTER\s+COLUMN\s+\w+\s+IDENTITY\s*\(\s*(-?\d+)\s*,\s*(-?\d+)\s*\)\s*$", Opts)
            If m.Success Then
                Dim t As String = m.Groups(1).Value
                Dim last As Long = CLng(m.Groups(2).Value) - CLng(m.Groups(3).Value)
                Return "DELETE FROM sqlite_sequence WHERE name = '" & t & "' COLLATE NOCASE; " & _
                    "INSERT INTO sqlite_sequence (name, seq) SELECT name, " & last & " FROM sqlite_master WHERE type = 'table' AND name = '" & t & "' COLLATE NOCASE"
            End If
            If Regex.IsMatch(sql, "^\s*CREATE\s+TABLE\b", Opts) Then
                sql = Regex.Replace(sql, "\b(nvarchar|nchar|ntext)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", Opts)
            End If
            Return sql
        End Function

        ' The command on the SQLite connection: "?" markers take the parameters in order, "@name"
        ' markers by name.
        Friend Shared Function Command(ByVal sql As String, ByVal conn As SqlCeConnection, ByVal params As SqlCeParameterCollection) As SqliteCommand
            Dim cmd As New SqliteCommand(Translate(sql, conn.Identity), conn.Native)
            Dim positional As Boolean = sql.IndexOf("?"c) >= 0
            For Each p As SqlCeParameter In params.Items
                Dim sp As New SqliteParameter()
                If Not positional Then sp.ParameterName = If(p.ParameterName.StartsWith("@"), p.ParameterName, "@" & p.ParameterName)
                sp.Value = If(p.Value, DBNull.Value)
                cmd.Parameters.Add(sp)
            Next
            Return cmd
        End Function

        ' After an INSERT, the Id it gave its row becomes the connection's identity. A row whose Id
        ' the identity trigger chose is added by the trigger, the INSERT itself then changing no
        ' row; that Id is the one the table's counter (sqlite_sequence) has moved on to.
        Friend Shared Sub Inserted(ByVal sql As String, ByVal conn As SqlCeConnection, ByVal changed As Integer)
            Dim m As Match = Regex.Match(sql, "^\s*INSERT\s+INTO\s+\[?(\w+)", Opts)
            If Not m.Success Then Return
            If changed = 0 Then
                conn.Identity = CeRemote.Exec(conn.Native, "SELECT seq FROM sqlite_sequence WHERE name = ? COLLATE NOCASE", m.Groups(1).Value)
            Else
                conn.Identity = CeRemote.Exec(conn.Native, "SELECT last_insert_rowid()")
            End If
        End Sub

        ' Fills a new table of the DataSet. A datetime column holding text in the device's own date
        ' form (the code writes dates into its SQL as text) is read as that date, a bit column
        ' holding 'True' as True.
        Friend Shared Function Fill(ByVal cmd As SqliteCommand, ByVal ds As DataSet) As Integer
            Dim table As DataTable = ds.Tables.Add()
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                For i As Integer = 0 To reader.FieldCount - 1
                    table.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                Next
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    For i As Integer = 0 To reader.FieldCount - 1
                        Try
                            values(i) = reader.GetValue(i)
                            If TypeOf values(i) Is Boolean Then values(i) = CBool(reader.GetString(i))
                        Catch ex As FormatException
                            values(i) = CDate(reader.GetString(i))
                        Catch ex As InvalidCastException
                        End Try
                    Next
                    table.Rows.Add(values)
                End While
            End Using
            Return table.Rows.Count
        End Function

    End Class

End Namespace
