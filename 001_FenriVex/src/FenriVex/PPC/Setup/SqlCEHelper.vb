Imports System.Data.SqlServerCe
Namespace FenriVex.PPC.Setup
''' <summary>
''' Has only shared members; the private constructor keeps it from being instantiated.
''' </summary>
Public NotInheritable Class SqlCEHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists; otherwise it ends with the Boolean default, False.
    ''' </summary>
    Public Shared Function DBExists(ByVal db As String) As Boolean

        Try
            If System.IO.File.Exists(db) Then
                Return True
            End If
        Catch e As Exception
            Throw e

        End Try

    End Function

    '******************************************************************
    '
    ' Create a Database.
    '
    '******************************************************************
    Public Shared Function CreateDB(ByVal db As String) As Boolean

        ' The argument is a full connection string, not a path. Callers check DBExists first
        ' because creating over an existing file fails.
        ' Create an instance of the Engine
        Dim engine As New System.Data.SqlServerCe.SqlCeEngine(db)
        Try

            engine.CreateDatabase()
            engine.Dispose()
        Catch e As SqlCeException
            ' May want to log this exception
            Throw New Exception(e.Errors.Item(0).Message)
        Finally
            engine.Dispose()
        End Try

    End Function

    '******************************************************************
    '
    ' Delete Database
    '
    '******************************************************************
    Public Shared Function DeleteDB(ByVal db As String) As Boolean

        ' Takes a file path, not a connection string; a missing file is not an error here.
        System.IO.File.Delete(db)

    End Function

    '******************************************************************
    '
    ' Execute a SQL statement against a connection object.
    '
    '******************************************************************

    Public Shared Function ExecuteCommand(ByVal strConn As String, ByVal strSQL As String)

        ' A SqlCeException comes out as a plain Exception carrying only the first error's message.
        ' No value is returned.
        Dim conn As New SqlCeConnection(strConn)
        Try
            Dim cmd As New SqlCeCommand

            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = strSQL

            'ExecuteNonQuery executes the command and returns the number of 
            'rows affected.  For SELECT statements, it returns -1.
            cmd.ExecuteNonQuery()
            conn.Close()
        Catch e As SqlCeException
            ' May want to log this exception
            Throw New Exception(e.Errors.Item(0).Message)
        Finally
            conn.Close()
        End Try

    End Function

    '******************************************************************
    '
    ' Execute a SELECT SQL statement against the connection object.
    '
    '******************************************************************

    Public Shared Function ExecuteDataset(ByVal strConn As String, ByVal strSQL As String) As DataSet

        Dim ds As DataSet

        Dim conn As New SqlCeConnection(strConn)
        Try

            Dim cmd As New SqlCeCommand
            ds = New DataSet
            conn.Open()
            ' Fill puts the rows in Tables(0), which callers read directly.
            Dim da As New SqlCeDataAdapter(strSQL, conn)

            da.Fill(ds)
            conn.Close()
            Return ds

        Catch e As SqlCeException
            ' May want to log this exception
            Throw New Exception(e.Errors.Item(0).Message)
        Finally
            conn.Close()
        End Try

    End Function


    '******************************************************************
    '
    ' Execute a SELECT SQL statement against the connection object
    ' and return the single value.
    '
    '******************************************************************
    Public Shared Function ExecuteScalar(ByVal strConn As String, ByVal strSQL As String) As Integer
        Dim conn As New SqlCeConnection(strConn)
        Try
            Dim cmd As New SqlCeCommand

            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = strSQL

            'ExecuteScalar retrieves one item (one row, one column).
            Dim i As Integer
            ' No row gives Nothing, which converts to 0; a database NULL raises
            ' InvalidCastException, which is not wrapped.
            i = CType(cmd.ExecuteScalar(), Integer)

            conn.Close()
            Return i
        Catch e As SqlCeException
            ' May want to log this exception
            Throw New Exception(e.Errors.Item(0).Message)
        Finally
            conn.Close()
        End Try

    End Function
End Class
End Namespace
