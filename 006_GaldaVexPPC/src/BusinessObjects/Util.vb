Imports System.Security.Cryptography
Imports System.Xml
Imports GaldaVex.PPC.DataAccessObjects

Namespace BusinessObjects
Public Class Util

    ''' <summary>
    ''' Database file path shared by all Util instances; GetStrConn builds the connection string
    ''' from it.
    ''' </summary>
    Private Shared db As String = "\Program Files\MB_PPC\mb_db.sdf"

    Public Function GetDBName() As String
        Return db
    End Function

    ' The database's password is the DB_PASSWORD setting of the device's config.xml.
    Public Function GetStrConn() As String
        ' Re-reads config.xml on every call, so each query picks up the current password. A
        ' missing file or missing DB_PASSWORD element fails here.
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load("\Program Files\MB_PPC\config.xml")
        Return "Data Source=" & db & ";password=" & xmlDoc.DocumentElement("DB_PASSWORD").InnerText
    End Function

    Public Function GetURL() As String
        Dim xmlDoc As New XmlDocument()
        Dim xmlFileName As String = "\Program Files\MB_PPC\config.xml"
        xmlDoc.Load(xmlFileName)

        Dim n As XmlNode
        Dim myURL As String
        ' Scans the children of the config root. If several are named URL the last one wins, and
        ' if none is, the result is Nothing.
        For Each n In xmlDoc.DocumentElement.ChildNodes
            If n.Name = "URL" Then
                myURL = n.InnerText
            End If
        Next

        Return myURL
    End Function

    ''' <summary>
    ''' Calls the service's echo method as a reachability probe. Any exception, including a bad URL
    ''' or an unreachable server, gives False instead of being thrown.
    ''' </summary>
    Public Function CheckConnection() As Boolean
        Try
            Dim ws As New Server.MB_WS()
            Dim u As New Util()
            ws.Url = u.GetURL()
            Dim t As DateTime = ws.EchoString("test")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CheckForChanges() As Boolean
        Dim ds As DataSet
        Dim strSQL As String

        Dim u As New Util()
        ' True when at least one sample has a negative Id, meaning samples made on the device
        ' exist.
        strSQL = "SELECT Id FROM Sample where Id < 0"

        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        If ds.Tables(0).Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears samples, water sources and cached logins. CleanDatabase below clears the first two
    ''' and keeps the Security table, so local login still works afterwards.
    ''' </summary>
    Public Function DeleteLocalData() As Boolean
        Dim strSQL As String = "DELETE FROM SAMPLE"
        SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)

        strSQL = "DELETE FROM WaterSource"
        SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)

        strSQL = "DELETE FROM Security"
        SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)

        Return True
    End Function

    Public Function CleanDatabase() As Boolean
        Dim strSQL As String = "DELETE FROM SAMPLE"
        SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)

        strSQL = "DELETE FROM WaterSource"
        SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)
        Return True
    End Function

    ''' <summary>
    ''' Checks the credentials against the web service. LoginLocal is the offline check against what
    ''' SaveSecurityData cached.
    ''' </summary>
    Public Function Login(ByVal username As String, ByVal pwd As String) As Boolean
        Dim ws As New Server.MB_WS
        ws.Url = GetURL()
        Return ws.Login(username, pwd)
    End Function

    Public Function LoginLocal(ByVal username As String, ByVal pwd As String) As Boolean
        Dim ds As DataSet
        Dim strSQL As String

        ' Apostrophes are doubled so that a name containing one stays inside the quoted literal.
        strSQL = "SELECT pwd from Security where username='" & Replace(username, "'", "''") & "'"

        ds = SqlCEHelper.ExecuteDataset(Me.GetStrConn, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            Return False
        Else
            Dim row As DataRow
            row = ds.Tables(0).Rows(0)

            ' Only the first matching row is checked; no row means an unknown user and gives
            ' False.
            If VerifyPassword(Convert.ToString(row.Item("Pwd")), pwd) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ' A password is kept as base64(salt):base64(hash), 10000 iterations, as the Tablet client
    ' keeps its own. A stored value not of that form is an earlier plain one, compared as it is.
    Private Function HashPassword(ByVal pwd As String) As String
        ' Draws a fresh random 16-byte salt on each call, so hashing the same password twice gives
        ' different strings. A Nothing password is hashed as empty.
        Using kdf As New Rfc2898DeriveBytes(If(pwd, String.Empty), 16, 10000)
            Return Convert.ToBase64String(kdf.Salt) & ":" & Convert.ToBase64String(kdf.GetBytes(20))
        End Using
    End Function

    Private Function VerifyPassword(ByVal stored As String, ByVal pwd As String) As Boolean
        ' A null stored value becomes empty, which splits into one part and so takes the plain
        ' comparison.
        Dim parts() As String = If(stored, String.Empty).Split(":"c)
        If parts.Length <> 2 Then Return String.Equals(stored, If(pwd, String.Empty))
        Try
            Using kdf As New Rfc2898DeriveBytes(If(pwd, String.Empty), Convert.FromBase64String(parts(0)), 10000)
                Return Convert.ToBase64String(kdf.GetBytes(20)) = parts(1)
            End Using
        Catch ex As FormatException
            ' A salt part that is not valid base64 ends up here, and the stored text is compared
            ' as it is.
            Return String.Equals(stored, pwd)
        Catch ex As ArgumentException
            Return String.Equals(stored, pwd)
        End Try
    End Function

    ''' <summary>
    ''' Caches credentials for offline login by adding the user or rewriting their row. It returns
    ''' True whether or not anything was written.
    ''' </summary>
    Public Function SaveSecurityData(ByVal username As String, ByVal pwd As String) As Boolean
        Dim ds As DataSet
        Dim strSQL As String

        strSQL = "SELECT * from Security where username='" & Replace(username, "'", "''") & "'"

        ds = SqlCEHelper.ExecuteDataset(Me.GetStrConn, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            strSQL = "INSERT INTO Security (Username, Pwd) VALUES ('" & Replace(username, "'", "''") & "', '" & HashPassword(pwd) & "')"
            SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)
        Else
            'there is an entry so check if the pwd changed, or is not yet kept as a hash
            Dim row As DataRow
            row = ds.Tables(0).Rows(0)

            ' A stored plain "abc" with pwd "abc" verifies but has one part, so it is rehashed. A
            ' hash that already matches is left alone and keeps its salt.
            If Not VerifyPassword(Convert.ToString(row.Item("Pwd")), pwd) OrElse Convert.ToString(row.Item("Pwd")).Split(":"c).Length <> 2 Then
                strSQL = "UPDATE Security set Pwd='" & HashPassword(pwd) & "' WHERE Username='" & Replace(username, "'", "''") & "'"
                SqlCEHelper.ExecuteCommand(Me.GetStrConn, strSQL)
            End If
        End If
        Return True
    End Function

End Class
End Namespace
