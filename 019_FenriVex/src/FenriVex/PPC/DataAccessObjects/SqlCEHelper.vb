' Wraps SQL Server CE calls in shared helpers that open a fresh connection for each call and close
' it in Finally, so no connection outlives a call. A SqlCeException is rethrown as a plain
' Exception that carries only the message of its first error, while other exceptions pass through
' unchanged. Callers supply complete SQL text, without parameters.
Imports System.Data.SqlServerCe
Imports System.IO


Namespace FenriVex.PPC.DataAccessObjects

    ''' <summary>
    ''' A private constructor on a NotInheritable class leaves only the shared members usable.
    ''' </summary>
    Public NotInheritable Class SqlCEHelper

        Private Sub New()

        End Sub



        ''' <summary>
        ''' When the file is absent the function reaches its end and returns the Boolean default,
        ''' False.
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
        ''' The engine is disposed in Finally whether or not CreateDatabase succeeds.
        ''' </summary>
        Public Shared Function CreateDB(ByVal db As String) As Boolean

            Dim en As New SqlCeEngine(db)
            Try


                en.CreateDatabase()

                en.Dispose()

            Catch sqlceEx As SqlCeException

                Throw New Exception(sqlceEx.Errors(0).Message)

            Finally
                en.Dispose()
            End Try


        End Function



        ''' <summary>
        ''' File.Delete does nothing when the file is absent but throws when it is in use.
        ''' </summary>
        Public Shared Function DeleteDB(ByVal db As String) As Boolean

            File.Delete(db)

        End Function



        Public Shared Function ExecuteCommand(ByVal strConn As String, ByVal strSQL As String)

            Dim cn As New SqlCeConnection(strConn)
            Try

                Dim sqlcmd As New SqlCeCommand


                cn.Open()

                sqlcmd.Connection = cn

                sqlcmd.CommandText = strSQL

                sqlcmd.ExecuteNonQuery()

                ' Closing here and again in Finally is harmless, because Close on an already
                ' closed connection does nothing.
                cn.Close()

            Catch sqlceEx As SqlCeException

                Throw New Exception(sqlceEx.Errors(0).Message)

            Finally
                cn.Close()
            End Try

        End Function



        Public Shared Function ExecuteDataset(ByVal strConn As String, ByVal strSQL As String) As DataSet

            Dim cn As New SqlCeConnection(strConn)
            Try

                Dim sqlcmd As New SqlCeCommand


                Dim da As SqlCeDataAdapter

                Dim ds As New DataSet

                cn.Open()

                ' The adapter runs the query on the open connection, and Fill loads each result
                ' set into the new DataSet, the first as table 0.
                da = New SqlCeDataAdapter(strSQL, cn)

                da.Fill(ds)

                cn.Close()

                Return ds

            Catch sqlceEx As SqlCeException

                Throw New Exception(sqlceEx.Errors(0).Message)

            Finally
                cn.Close()
            End Try

        End Function



        Public Shared Function ExecuteScalar(ByVal strConn As String, ByVal strSQL As String) As Integer

            Dim cn As New SqlCeConnection(strConn)
            Try

                Dim sqlcmd As New SqlCeCommand


                cn.Open()

                sqlcmd.Connection = cn

                sqlcmd.CommandText = strSQL

                ' The first column of the first row is converted implicitly to Integer, which this
                ' file allows because it does not set Option Strict On.
                Dim i As Integer = sqlcmd.ExecuteScalar

                cn.Close()

                Return i

            Catch sqlceEx As SqlCeException

                Throw New Exception(sqlceEx.Errors(0).Message)

            Finally
                cn.Close()
            End Try

        End Function

    End Class

End Namespace
