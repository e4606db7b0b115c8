' Reads the database connection string from the DBConn application setting for the data classes.
Imports System.Data.SqlClient
Imports System.Configuration


Namespace DataAccessObjects
Public Class DataConnHelper
    Public Shared Function getStrConn() As String
        Return ConfigurationSettings.AppSettings.Get("DBConn")
    End Function
End Class

End Namespace
