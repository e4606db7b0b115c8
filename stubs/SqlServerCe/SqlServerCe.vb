' Stand-in for SQL Server CE (System.Data.SqlServerCe), which no registry serves: the engine,
' connection, command, parameter, data adapter and exception the device code calls, over SQLite
' (Mono.Data.Sqlite). SQLite errors surface as SqlCeException.
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    ''' <summary>
    ''' Each SqlCeConnection holds its own SQLite connection, opened by CeSql.Open from its
    ''' connection string. Commands and the data adapter build a fresh SQLite command from the text,
    ''' connection and parameters on every call and dispose it afterwards. ExecuteNonQuery also
    ''' passes the text, the connection (which carries an Identity value) and the changed-row count
    ''' to CeSql.Inserted.
    ''' </summary>
    Public Class SqlCeEngine
        Implements IDisposable

        Private connString As String

        Public Sub New(ByVal connectionString As String)
            connString = connectionString
        End Sub

        Public Sub CreateDatabase()
            Dim path As String = CeSql.FilePath(connString)
            If File.Exists(path) Then Throw New SqlCeException("The database file already exists. [ File name = " & path & " ]")
            Try
                SqliteConnection.CreateFile(path)
            Catch ex As IOException
                Throw New SqlCeException(ex.Message)
            Catch ex As UnauthorizedAccessException
                Throw New SqlCeException(ex.Message)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class SqlCeConnection

        Private connString As String
        Friend Native As SqliteConnection
        Friend Identity As Object

        Public Sub New(ByVal connectionString As String)
            connString = connectionString
        End Sub

        Public Sub Open()
            Native = CeSql.Open(connString)
        End Sub

        Public Sub Close()
            If Native IsNot Nothing Then Native.Close()
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                If Native Is Nothing Then Return ConnectionState.Closed
                Return Native.State
            End Get
        End Property

    End Class

    Public Class SqlCeParameter

        Public ParameterName As String
        Public Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub

    End Class

    Public Class SqlCeParameterCollection

        Friend Items As New List(Of SqlCeParameter)

        Public Function Add(ByVal value As SqlCeParameter) As SqlCeParameter
            Items.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, value))
        End Function

    End Class

    Public Class SqlCeCommand

        Public Connection As SqlCeConnection
        Public CommandText As String
        Public ReadOnly Parameters As New SqlCeParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Try
                Using cmd As SqliteCommand = CeSql.Command(CommandText, Connection, Parameters)
                    Dim changed As Integer = cmd.ExecuteNonQuery()
                    CeSql.Inserted(CommandText, Connection, changed)
                    Return changed
                End Using
            Catch ex As SqliteException
                Throw CeSql.Failure(ex)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Try
                Using cmd As SqliteCommand = CeSql.Command(CommandText, Connection, Parameters)
                    Return cmd.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                Throw CeSql.Failure(ex)
            End Try
        End Function

    End Class

    Public Class SqlCeDataAdapter

        Private selectCommand As SqlCeCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlCeConnection)
            selectCommand = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Try
                Using cmd As SqliteCommand = CeSql.Command(selectCommand.CommandText, selectCommand.Connection, selectCommand.Parameters)
                    Return CeSql.Fill(cmd, dataSet)
                End Using
            Catch ex As SqliteException
                Throw CeSql.Failure(ex)
            End Try
        End Function

    End Class

    Public Class SqlCeError

        Private msg As String

        Friend Sub New(ByVal message As String)
            msg = message
        End Sub

        Public ReadOnly Property Message() As String
            Get
                Return msg
            End Get
        End Property

    End Class

    Public Class SqlCeErrorCollection

        Private list As New List(Of SqlCeError)

        ''' <summary>
        ''' Unlike SQL Server CE, whose collection can hold several errors with native error
        ''' numbers, every collection here holds exactly one error, carrying the exception's
        ''' message.
        ''' </summary>
        Friend Sub New(ByVal err As SqlCeError)
            list.Add(err)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As SqlCeError
            Get
                Return list(index)
            End Get
        End Property

    End Class

    Public Class SqlCeException
        Inherits SystemException

        Private errs As SqlCeErrorCollection

        Friend Sub New(ByVal message As String)
            MyBase.New(message)
            errs = New SqlCeErrorCollection(New SqlCeError(message))
        End Sub

        Public ReadOnly Property Errors() As SqlCeErrorCollection
            Get
                Return errs
            End Get
        End Property

    End Class

End Namespace
