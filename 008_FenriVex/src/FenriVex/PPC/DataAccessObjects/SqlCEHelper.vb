' Shared-method wrapper around SQL Server Compact: database file checks and creation, plus
' one-shot commands and queries. Each execute method opens its own connection from the given
' connection string, runs a single statement and closes the connection in Finally, so callers keep
' no connection between calls. A SqlCeException is rethrown as a plain Exception carrying only the
' first error's message. Other exceptions pass through unchanged.
Imports System.Data.SqlServerCe

Namespace FenriVex.PPC.DataAccessObjects
    ''' <summary>
    ''' NotInheritable together with a private constructor leaves the class usable only through its
    ''' shared methods.
    ''' </summary>
    Public NotInheritable Class SqlCEHelper
        Private Sub New()
        End Sub
        Public Shared Function DBExists(ByVal db As String) As Boolean
            Try
                ' Make sure the database file exists.
                If System.IO.File.Exists(db) = True Then
                    Return True
                End If
            Catch exp As Exception
                Throw exp
            End Try
        End Function
        Public Shared Function CreateDB(ByVal db As String) As Boolean
            Dim engine As New SqlCeEngine(db)
            Try
                engine.CreateDatabase()
                engine.Dispose()
                Return True
            Catch ex As SqlCeException
                ' Only the first error's message survives. Callers lose the SqlCeException type
                ' and its error details.
                Throw New Exception(ex.Errors(0).Message)
            Finally
                engine.Dispose()
            End Try
        End Function
        Public Shared Function DeleteDB(ByVal db As String) As Boolean
            System.IO.File.Delete(db)
        End Function
        Public Shared Function ExecuteCommand(ByVal strConn As String, ByVal strSQL As String)
            Dim conn As New SqlCeConnection(strConn)
            Try
                Dim cmd As New SqlCeCommand
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                conn.Close()
            Catch ex As SqlCeException
                Throw New Exception(ex.Errors(0).Message)
            Finally
                ' Close in Finally covers the failure path. On success the connection is already
                ' closed, and closing it again has no effect.
                conn.Close()
            End Try
        End Function
        Public Shared Function ExecuteCommand(ByVal strConn As String, ByVal strSQL As String, ByVal ParamArray params() As SqlCeParameter)
            Dim conn As New SqlCeConnection(strConn)
            Try
                Dim cmd As New SqlCeCommand
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = strSQL
                For Each param As SqlCeParameter In params
                    ' A parameter left at Nothing is sent as an empty string rather than NULL.
                    ' DBNull.Value is not Nothing, so it still reaches the database as NULL. The
                    ' caller's parameter object is changed in place.
                    If param.Value Is Nothing Then param.Value = String.Empty
                    cmd.Parameters.Add(param)
                Next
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
                Dim ds As New DataSet
                Dim da As SqlCeDataAdapter
                conn.Open()
                ' The adapter is built on the already open connection, so Fill leaves it open for
                ' the Close below. The result lands in the first table, which callers read as
                ' Tables(0).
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
                ' The first column of the first row is converted to Integer on return.
                Dim retval As Integer = cmd.ExecuteScalar
                conn.Close()
                Return retval
            Catch ex As SqlCeException
                Throw New Exception(ex.Errors(0).Message)
            Finally
                conn.Close()
            End Try
        End Function
    End Class
End Namespace
