' Stand-in for SqlHelper of the Data Access Application Block (Microsoft.ApplicationBlocks.Data),
' which no registry serves: only the overloads this program calls, handing on to MariaDB (the
' SQL Server stand-in) through MySqlConnector. Parameters come as the framework's SqlParameter.
Imports System.Data
Imports System.Data.SqlClient
Imports MySqlConnector

Namespace Microsoft.ApplicationBlocks.Data

    Public NotInheritable Class SqlHelper

        Private Sub New()
        End Sub

        Private Shared Function CreateCommand(ByVal conn As MySqlConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal commandParameters As SqlParameter()) As MySqlCommand
            Dim cmd As New MySqlCommand(commandText, conn)
            cmd.CommandType = commandType
            If commandParameters IsNot Nothing Then
                For Each p As SqlParameter In commandParameters
                    ' Only each SqlParameter's name and value are passed on. Direction and type
                    ' are dropped, so unlike the real SqlHelper, output parameters get nothing
                    ' back.
                    cmd.Parameters.AddWithValue(p.ParameterName, If(p.Value, DBNull.Value))
                Next
            End If
            Return cmd
        End Function

        Public Shared Function ExecuteDataset(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As SqlParameter()) As DataSet
            Using conn As New MySqlConnection(connectionString)
                conn.Open()
                Dim ds As New DataSet()
                Dim da As New MySqlDataAdapter(CreateCommand(conn, commandType, commandText, commandParameters))
                da.Fill(ds)
                Return ds
            End Using
        End Function

        Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters As SqlParameter()) As Integer
            Using conn As New MySqlConnection(connectionString)
                conn.Open()
                Return CreateCommand(conn, commandType, commandText, commandParameters).ExecuteNonQuery()
            End Using
        End Function

        ' Stored procedure: its parameters are read from the server and the values bound in order.
        Public Shared Function ExecuteScalar(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray parameterValues As Object()) As Object
            Using conn As New MySqlConnection(connectionString)
                conn.Open()
                Dim cmd As New MySqlCommand(spName, conn)
                cmd.CommandType = CommandType.StoredProcedure
                MySqlCommandBuilder.DeriveParameters(cmd)
                Dim i As Integer = 0
                For Each p As MySqlParameter In cmd.Parameters
                    If p.Direction = ParameterDirection.ReturnValue Then Continue For
                    Dim v As Object = Nothing
                    ' Missing values become DBNull here and extra values are ignored. The real
                    ' SqlHelper throws when the counts differ.
                    If parameterValues IsNot Nothing AndAlso i < parameterValues.Length Then v = parameterValues(i)
                    If TypeOf v Is SqlParameter Then v = DirectCast(v, SqlParameter).Value
                    p.Value = If(v, DBNull.Value)
                    i += 1
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Function

    End Class

End Namespace
