' Returns the DBConn app setting, the connection string both business classes use.
Imports System.Configuration

Namespace DataAccessObjects
Public Class DataConnHelper
    Public Shared Function getStrConn() As String
        Return ConfigurationSettings.AppSettings("DBConn")
    End Function
End Class
End Namespace
