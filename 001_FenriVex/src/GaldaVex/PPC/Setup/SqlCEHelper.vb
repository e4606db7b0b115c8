' Static wrappers around SQL Server CE that run file checks on a database path and one-shot
' commands on a connection string. Each query method opens its own connection, runs one statement
' and closes the connection in Finally, so no connection outlives a call. A SqlCeException is
' rethrown as a plain Exception carrying only the first error's message.
Imports System.Data.SqlServerCe
Imports System.Data
Imports System.IO
Namespace GaldaVex.PPC.Setup
Public NotInheritable Class SqlCEHelper

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Takes a file path. When the file is absent no Return runs, and the function yields the
    ''' Boolean default, False.
    ''' </summary>
    Public Shared Function DBExists(ByVal db As String) As Boolean

        Try
            If File.Exists(db) Then
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Despite its name, db must be a connection string, since SqlCeEngine reads the file location
    ''' and password from it.
    ''' </summary>
    Public Shared Function CreateDB(ByVal db As String) As Boolean
        Dim eng As New SqlCeEngine(db)
        Try
            eng.CreateDatabase()
            eng.Dispose()
        Catch ex As SqlCeException
            Throw New Exception(ex.Errors(0).Message)
        Finally
            eng.Dispose()
        End Try
    End Function

    Public Shared Function DeleteDB(ByVal db As String) As Boolean

        File.Delete(db)

    End Function

    Public Shared Function ExecuteCommand(ByVal strConn As String, ByVal strSQL As String)

        Dim conn As New SqlCeConnection(strConn)
        Try
            Dim cmd As New SqlCeCommand

            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = strSQL
            ' Suited to DDL and other statements that return no rows, and the affected-row count
            ' is discarded.
            cmd.ExecuteNonQuery()

            conn.Close()
        Catch ex As SqlCeException
            Throw New Exception(ex.Errors(0).Message)
        Finally
            conn.Close()
        End Try

    End Function

    Public Shared Function ExecuteDataset(ByVal strConn As String, ByVal strSQL As String) As DataSet
        Dim conn As New SqlCeConnection(strConn)
        Try
            Dim cmd As New SqlCeCommand
            Dim da As SqlCeDataAdapter
            Dim ds As New DataSet

            conn.Open()
            da = New SqlCeDataAdapter(strSQL, conn)
            da.Fill(ds)

            conn.Close()
            Return ds

        Catch ex As SqlCeException
            Throw New Exception(ex.Errors(0).Message)
        Finally
            conn.Close()
        End Try
    End Function
    Public Shared Function ExecuteScalar(ByVal strConn As String, ByVal strSQL As String) As Integer

        Dim conn As New SqlCeConnection(strConn)
        Try
            Dim cmd As New SqlCeCommand
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = strSQL

            ' The first column of the first row is implicitly converted to Integer.
            Dim ret As Integer = cmd.ExecuteScalar()

            conn.Close()
            Return ret
        Catch ex As SqlCeException
            Throw New Exception(ex.Errors(0).Message)
        Finally
            conn.Close()
        End Try
    End Function
End Class
End Namespace
