' Creates and queries the device's SQL Server CE database through SqlCEHelper. The connection
' string joins a fixed file path with a password read from an XML config. It can create the
' database file and its Prospect table, and it hands out negative temporary Prospect ids.
Imports System.Data.SqlServerCe
Namespace FenriVex.PPC.Setup
Public Class MZ_Util
    Private Const strCreateProspectTable = "CREATE TABLE Prospect(Id int, FirstName nvarchar (50), MiddleInitial nvarchar (50), LastName nvarchar (50), Address nvarchar (50), Apartment nvarchar (50), City nvarchar (50), State nvarchar (50), Zip nvarchar (50), Country nvarchar (50), DaytimePhone nvarchar (50), EmailAddress nvarchar (255), GiftAmount nvarchar (50), DataComplete bit, AccountNumber nvarchar (50), CreditCard nvarchar (50), ExpDateMonth int, ExpDateYear int, LastUpdateDate datetime)"
    ''' <summary>
    ''' Shared, so the MZ_Util objects that the methods create internally all use this same file.
    ''' SqlCEHelper.CreateDB needs the full string from GetStrConn rather than this bare path.
    ''' </summary>
    Private Shared db As String = "\Program Files\bradara\FenriVex\mz_db.sdf"
    Public Function GetDBName() As String
        Return db
    End Function
    ''' <summary>
    ''' The password is the DB_PASSWORD setting of MZ_config.xml, beside the database.
    ''' </summary>
    Public Function GetStrConn() As String
        Dim doc As New Xml.XmlDocument()
        doc.Load("\Program Files\bradara\FenriVex\MZ_config.xml")
        ' The config file is read again on every call, and DB_PASSWORD must be a direct child of
        ' its root element.
        Return "Data Source=" & db & ";password=" & doc.DocumentElement("DB_PASSWORD").InnerText
    End Function
    Public Function CheckInitialized() As Boolean
        Dim objMZ As New MZ_Util

        If (SqlCEHelper.DBExists(objMZ.GetDBName)) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CheckForChanges() As Boolean
        Dim objMZ As New MZ_Util
        Dim strSQL As String = "SELECT Id FROM Item where Id < 0"
        Dim dsChanges As DataSet = SqlCEHelper.ExecuteDataset(objMZ.GetStrConn, strSQL)
        ' Any row with a negative Id counts as a change, and an empty result returns False.
        If dsChanges.Tables(0).Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Function InitializeDB() As Boolean
        Dim objMZ As New MZ_Util

        If Not SqlCEHelper.DBExists(objMZ.GetDBName) Then
            SqlCEHelper.CreateDB(objMZ.GetStrConn)
        End If
        Try
            SqlCEHelper.ExecuteCommand(objMZ.GetStrConn, strCreateProspectTable)


        Catch ex As Exception
            ' If table creation fails, the file is removed so that CheckInitialized reports False
            ' and setup can run again from scratch.
            SqlCEHelper.DeleteDB(Me.GetDBName())
            Return False
        End Try
        Return True
    End Function

    Public Function CleanDatabase() As Boolean
        Dim strSQL As String = "DELETE FROM Prospect"
        SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)

    End Function
    Public Function GetTempId() As Integer
        Dim objMZ As New MZ_Util
        Dim strTempId As String = "SELECT MIN(Id) as TempId from Prospect"
        Dim dsDataSet As DataSet = SqlCEHelper.ExecuteDataset(objMZ.GetStrConn, strTempId)
        Dim dr As DataRow = dsDataSet.Tables(0).Rows(0)
        Dim nextId As Integer
        ' MIN over an empty table yields NULL, so the first temporary id is -1.
        If dr("TempId") Is DBNull.Value Then
            nextId = -1
        Else

            ' The result is one below the smallest Id. For example, MIN 5 gives 4, which is forced
            ' to -1, while MIN -3 gives -4, so temporary ids stay negative.
            nextId = CType(dr("TempId") - 1, Integer)
            If nextId >= 0 Then
                nextId = -1
            End If
        End If
        Return nextId
    End Function
End Class
End Namespace
