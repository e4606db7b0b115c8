Imports System.Data.SqlServerCe
Imports System.IO
Namespace DataAccessObjects
''' <summary>
''' Holds only Shared helpers; the private constructor keeps the class from being instantiated.
''' </summary>
Public NotInheritable Class SqlCEHelper
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns True when the file exists. Otherwise it falls through and returns the Boolean
    ''' default, False.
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
    ''' Creates an empty database file at the given path. Engine errors are rethrown with only the
    ''' first message.
    ''' </summary>
    Public Shared Function CreateDB(ByVal db As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim ceConn As SqlCeConnection
        Dim ceEngine As New SqlCeEngine(db)
        Try
            ceEngine.CreateDatabase()
            ceEngine.Dispose()
        Catch e As SqlCeException
            Throw New Exception(e.Errors(0).Message)
        Finally
            ceEngine.Dispose()
        End Try
    End Function

    Public Shared Function DeleteDB(ByVal db As String) As Boolean
        ' Removes the file. The function assigns no result, so it returns the default False.
        File.Delete(db)
    End Function

    'execute sql statement
    Public Shared Function ExecuteCommand(ByVal strConn As String, ByVal strSQL As String)
        ' Opens a new connection for each call and closes it in Finally even after an error. It
        ' returns no value, so callers receive Nothing.
        Dim cmd As SqlCeCommand
        Dim ceConn As SqlCeConnection
        Try
            cmd = New SqlCeCommand
            ceConn = New SqlCeConnection(strConn)
            ceConn.Open()
            cmd.Connection = ceConn
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()
            ceConn.Close()
        Catch e As SqlCeException
            Throw New Exception(e.Errors(0).Message)
        Finally
            If Not ceConn Is Nothing Then ceConn.Close()
        End Try
    End Function

    'query to obtain a dataset
    Public Shared Function ExecuteDataset(ByVal strConn As String, ByVal strSQL As String) As DataSet
        ' Fills a fresh DataSet. Callers read the result from Tables(0), which Fill creates even
        ' when the query matches no rows.
        Dim cmd As SqlCeCommand
        Dim ceConn As SqlCeConnection
        Dim dataAdapter As SqlCeDataAdapter
        Dim ds As DataSet
        Try
            cmd = New SqlCeCommand
            ceConn = New SqlCeConnection(strConn)
            ds = New DataSet
            ceConn.Open()
            dataAdapter = New SqlCeDataAdapter(strSQL, ceConn)
            dataAdapter.Fill(ds)
            ceConn.Close()
            Return ds
        Catch e As SqlCeException
            Throw New Exception(e.Errors(0).Message)
        Finally
            If Not ceConn Is Nothing Then ceConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, converted to Integer. A SqlCeException becomes a
    ''' plain Exception carrying the first error's message.
    ''' </summary>
    Public Shared Function ExecuteScalar(ByVal strConn As String, ByVal strSQL As String) As Integer
        Dim cmd As SqlCeCommand
        Dim ceConn As SqlCeConnection
        Dim aVal As Integer
        Try
            cmd = New SqlCeCommand
            ceConn = New SqlCeConnection(strConn)
            ceConn.Open()
            cmd.Connection = ceConn
            cmd.CommandText = strSQL
            aVal = cmd.ExecuteScalar
            ceConn.Close()
        Catch e As SqlCeException
            Throw New Exception(e.Errors(0).Message)
        Finally
            ' Closing a connection that the Try already closed has no effect, so this Close only
            ' matters after an error.
            If Not ceConn Is Nothing Then ceConn.Close()
        End Try
        Return aVal
    End Function

End Class
End Namespace
