' Provides configuration lookups, a remote reachability check, remote and local login, clearing of
' local tables, and local credential storage. The connection string and service URL are read from
' the app settings keys DBConn and URL on every call. SaveSecurityData stores hashes built by
' HashPassword in the Security table, and LoginLocal checks them with VerifyPassword, so both must
' agree on the salt:hash layout and the 10000-iteration count.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports GaldaVex.Tablet.DataAccessObjects
Namespace BusinessObjects
Public Class Util

	Public Function GetStrConn() As String
		Return System.Configuration.ConfigurationSettings.AppSettings.Get("DBConn")
	End Function
	Public Function GetURL() As String
		Return System.Configuration.ConfigurationSettings.AppSettings.Get("URL")
	End Function

  ''' <summary>
  ''' Only whether EchoString returns matters; any exception, including an unreachable URL, yields
  ''' False.
  ''' </summary>
  Public Function CheckConnection() As Boolean
    Try
      Dim ws As New Server.MB_WS
      Dim objUtil As Util = New Util
      ws.Url = objUtil.GetURL
      Dim dt As DateTime
      dt = ws.EchoString("test")
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

	Public Function CheckForChanges() As Boolean
		Dim objUtil As Util = New Util
		' Reports True only when at least one Sample row has a negative Id.
		Dim strSql As String = "SELECT Id FROM Sample where Id<0"
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(objUtil.GetStrConn, CommandType.Text, strSql)
		If ds.Tables(0).Rows.Count > 0 Then
			Return True
		Else
			Return False
		End If
	End Function
	Public Function DeleteLocalData() As Boolean
		Dim result As Boolean = CleanDatabase()
		Dim strSql As String
		strSql = "DELETE FROM Security"
		SqlHelper.ExecuteNonQuery(GetStrConn(), CommandType.Text, strSql)
	End Function
	Public Function CleanDatabase() As Boolean
		Dim strSql As String
		' Sample rows are removed before WaterSource rows.
		strSql = "DELETE FROM SAMPLE"
		SqlHelper.ExecuteNonQuery(GetStrConn(), CommandType.Text, strSql)
		strSql = "DELETE FROM WaterSource"
		SqlHelper.ExecuteNonQuery(GetStrConn(), CommandType.Text, strSql)
	End Function

	Public Function Login(ByVal username As String, ByVal pwd As String) As Boolean
		Dim ws As New Server.MB_WS
		ws.Url = GetURL()
		Return ws.Login(username, pwd)
	End Function

	''' <summary>
	''' A missing username row gives False without hashing anything.
	''' </summary>
	Public Function LoginLocal(ByVal username As String, ByVal pwd As String) As Boolean
		Dim strSql As String = "SELECT pwd from Security where username=@Username"
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(GetStrConn(), CommandType.Text, strSql, New SqlParameter("@Username", If(username, String.Empty)))
		If ds.Tables(0).Rows.Count = 0 Then
			Return False
		Else
			Dim dr As DataRow = ds.Tables(0).Rows(0)
			If VerifyPassword(Convert.ToString(dr("Pwd")), pwd) Then
				Return True
			Else
				Return False
			End If
		End If
	End Function

	''' <summary>
	''' Each call draws a fresh random 16-byte salt, so hashing the same password twice gives
	''' different strings. The stored form is Base64 salt, colon, Base64 of 20 derived bytes: 24 + 1
	''' + 28 = 53 characters.
	''' </summary>
	Private Function HashPassword(ByVal pwd As String) As String
		Using kdf As New Rfc2898DeriveBytes(If(pwd, String.Empty), 16, 10000)
			Return Convert.ToBase64String(kdf.Salt) & ":" & Convert.ToBase64String(kdf.GetBytes(20))
		End Using
	End Function

	Private Function VerifyPassword(ByVal stored As String, ByVal pwd As String) As Boolean
		Dim candidate As String = If(pwd, String.Empty)
		Dim parts() As String = If(stored, String.Empty).Split(":"c)
		' A stored value that does not split into exactly two parts is compared as a plain string.
		If parts.Length <> 2 Then Return String.Equals(stored, candidate)
		Try
			Dim salt() As Byte = Convert.FromBase64String(parts(0))
			Dim expected() As Byte = Convert.FromBase64String(parts(1))
			Dim actual() As Byte
			' Deriving expected.Length bytes lets the stored hash length decide how much to
			' compare.
			Using kdf As New Rfc2898DeriveBytes(candidate, salt, 10000)
				actual = kdf.GetBytes(expected.Length)
			End Using
			Dim diff As Integer = 0
			' Every byte is visited and differences are ORed, so diff stays 0 only if all bytes
			' match. For example, bytes 0x3A and 0x3B give XOR 1 and the result is False.
			For i As Integer = 0 To expected.Length - 1
				diff = diff Or (CInt(expected(i)) Xor CInt(actual(i)))
			Next
			Return diff = 0
		Catch ex As FormatException
			Return String.Equals(stored, candidate)
		Catch ex As ArgumentException
			Return String.Equals(stored, candidate)
		End Try
	End Function

	Public Function SaveSecurityData(ByVal username As String, ByVal pwd As String) As Boolean
		Dim strSql As String = "SELECT pwd from Security where username=@Username"
		Dim ds As DataSet
		ds = SqlHelper.ExecuteDataset(GetStrConn(), CommandType.Text, strSql, New SqlParameter("@Username", If(username, String.Empty)))
		If ds.Tables(0).Rows.Count = 0 Then
			strSql = "INSERT INTO Security (Username, Pwd) VALUES (@Username, @Pwd)"
			SqlHelper.ExecuteNonQuery(GetStrConn(), CommandType.Text, strSql, New SqlParameter("@Username", If(username, String.Empty)), New SqlParameter("@Pwd", HashPassword(pwd)))
		Else
			Dim dr As DataRow = ds.Tables(0).Rows(0)
			Dim stored As String = Convert.ToString(dr("Pwd"))
			' Rehashes when the password differs or the stored value is not in salt:hash form, so
			' a plain value that matches is upgraded to a hash. A matching hashed value is left
			' unchanged.
			If Not VerifyPassword(stored, pwd) OrElse stored.Split(":"c).Length <> 2 Then
				strSql = "UPDATE Security set Pwd=@Pwd WHERE Username=@Username"
				SqlHelper.ExecuteNonQuery(GetStrConn(), CommandType.Text, strSql, New SqlParameter("@Pwd", HashPassword(pwd)), New SqlParameter("@Username", If(username, String.Empty)))
			End If
		End If
		Return True
	End Function

End Class
End Namespace
