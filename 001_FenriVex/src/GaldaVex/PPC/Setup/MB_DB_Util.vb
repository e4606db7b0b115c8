' Sets up the device's SQL Server CE database from one fixed file path, a connection string whose
' password comes from a config file, and three CREATE TABLE scripts. CheckInitialized looks only
' for the file. InitializeDB creates the file when it is missing, then runs the table scripts in
' order through SqlCEHelper. If any script fails, it removes the file.
Imports System.Data.SqlServerCe
Namespace GaldaVex.PPC.Setup
Public Class MB_DB_Util
    Private Const strCreateSecurityTable As String = "CREATE TABLE Security( " & _
                                     "username nvarchar(50) PRIMARY KEY, " & _
                                     "pwd nvarchar(100))"
    Private Const strCreateWaterSourceTable As String = "CREATE TABLE WaterSource( " & _
                                     "id int PRIMARY KEY, " & _
                                     "name nvarchar(255), " & _
                                     "location nvarchar(255), " & _
                                     "latitude nvarchar(50), " & _
                                     "longitude nvarchar(50))"

    Private Const strCreateSampleTable As String = "CREATE TABLE Sample( " & _
                                 "id int PRIMARY KEY, " & _
                                 "WaterSourceId int, " & _
                                 "SampleDate nvarchar(50), " & _
                                 "Temperature float, " & _
                                 "Ammonia float, " & _
                                 "Nitrate float, " & _
                                 "Nitrite float, " & _
                                 "pH float, " & _
                                 "Notes nvarchar(255))"

    ''' <summary>
    ''' Shared by every instance, so the separate MB_DB_Util objects created inside the methods
    ''' below all point at the same file.
    ''' </summary>
    Private Shared db As String = "\Program Files\MB_PPC\mb_db.sdf"
    Public Sub New()
    End Sub
    Public Function GetDBName() As String
        Return db
    End Function
    ''' <summary>
    ''' The password is the DB_PASSWORD setting of the device's config.xml, beside the database.
    ''' </summary>
    Public Function GetStrConn() As String
        Dim xmlDoc As New Xml.XmlDocument()
        xmlDoc.Load("\Program Files\MB_PPC\config.xml")
        ' The result has the form Data Source=<path>;password=<text>, and the config file is read
        ' again on each call.
        Return "Data Source=" & db & ";password=" & xmlDoc.DocumentElement("DB_PASSWORD").InnerText
    End Function
    Public Function CheckInitialized() As Boolean
        Dim dbu As New MB_DB_Util
        ' Only the file's presence is checked, so a file whose tables were never created still
        ' counts as initialized.
        If SqlCEHelper.DBExists(dbu.GetDBName) Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Function InitializeDB() As Boolean
        Dim dbu As New MB_DB_Util

        If Not SqlCEHelper.DBExists(dbu.GetDBName) Then
            ' CreateDB is given the full connection string, not the bare path, so the new file is
            ' created with the configured password.
            SqlCEHelper.CreateDB(dbu.GetStrConn)
        End If

        Try
            ' Security, WaterSource and Sample are created in that order. An exception from any of
            ' them ends the sequence, and the catch deletes the whole file and returns False.
            SqlCEHelper.ExecuteCommand(dbu.GetStrConn, strCreateSecurityTable)
            SqlCEHelper.ExecuteCommand(GetStrConn, strCreateWaterSourceTable)
            SqlCEHelper.ExecuteCommand(GetStrConn, strCreateSampleTable)
        Catch ex As Exception
            '  Kill DB if we didnt get this far'
            SqlCEHelper.DeleteDB(GetDBName)
            Return False
        End Try
        Return True

    End Function

End Class
End Namespace
