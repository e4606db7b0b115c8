Imports GaldaVex.DataAccessObjects
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Security.Principal

Namespace BusinessObjects
  ''' <summary>
  ''' User record from MBUser, with its role id and role name taken from MBRole; once set through
  ''' Password, the password is held only in salted-hash form.
  ''' </summary>
  Public Class MBUser
    Private mid As Integer
    Private mUsername As String
    Private mFirstName As String
    Private mLastName As String
    Private mEmail As String
    Private mPassword As String
    Private mRoleId As Integer
    Private mRoleName As String

    Sub New()
    End Sub
    ''' <summary>
    ''' The left outer join lets a user whose RoleId matches no role still load; the role fields
    ''' then stay 0 and Nothing.
    ''' </summary>
    Sub New(ByVal id As Integer)
      '' Get MBUser object from database, given identifier

      mid = id

      ' Query
      Dim strSQL As String = "SELECT MBUser.*, MBRole.Id as MBRoleId, MBRole.Name as MBRoleName FROM MBUser LEFT OUTER JOIN MBROLE ON MBUser.RoleId=MBRole.Id WHERE MBUser.Id=" & mid
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL)
      If ds.Tables(0).Rows.Count = 0 Then
        ' None
      Else
        ' Object
        Dim row As DataRow = ds.Tables(0).Rows(0)
        If row("Username") IsNot DBNull.Value Then mUsername = row("Username")
        If row("FirstName") IsNot DBNull.Value Then mFirstName = row("FirstName")
        If row("LastName") IsNot DBNull.Value Then mLastName = row("LastName")
        If row("Email") IsNot DBNull.Value Then mEmail = row("Email")
        ' The stored text is kept exactly as read, whether hashed or an earlier plain value, and
        ' it is written back unchanged on Update.
        If row("Password") IsNot DBNull.Value Then mPassword = row("Password")
        ' The id comes from the joined MBRole row, not from MBUser.RoleId, so a RoleId with no
        ' matching role loads as 0 and a later Save writes 0.
        If row("MBRoleId") IsNot DBNull.Value Then mRoleId = CInt(row("MBRoleId"))
        If row("MBRoleName") IsNot DBNull.Value Then mRoleName = row("MBRoleName")
      End If 'If ds.Tables(0).Rows.Count=0 Then

    End Sub

    ' Simple load of all needed data for list screen
    Function GetUserList() As ArrayList
      Dim outArr As ArrayList = New ArrayList
      Dim strSQL As String = "SELECT * FROM MBUser"
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL)
      If ds.Tables(0).Rows.Count = 0 Then Return outArr
      Dim row As DataRow
      Dim usr As MBUser
      For Each row In ds.Tables(0).Rows
        ' Each user is reloaded by id, one query per row, so that the list entries also carry role
        ' names.
        usr = New MBUser(CInt(row("Id")))
        outArr.Add(usr)
      Next row
      Return outArr
    End Function

    ''' <summary>
    ''' Same rule as for roles: a positive Id updates, otherwise the record is inserted.
    ''' </summary>
    Function Save() As Boolean
      Try
        If mid > 0 Then
          Return Update()
        Else
          Return Insert()
        End If 'If mid > 0 Then
      Catch ex As Exception
        Throw ex
      End Try

    End Function
    Function Delete() As Boolean
      ' Delete this User
      Try
        Dim strSQL As String = "Delete FROM MBUser WHERE Id=" & mid
        ' True only when a row was removed.
        Return 0 < SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn, CommandType.Text, strSQL)
      Catch ex As Exception
        Throw ex
      End Try
    End Function


    ''' <summary>
    ''' Returns the user's Id on a match, and 0 when the username is unknown or the password is
    ''' wrong; only the first row is checked.
    ''' </summary>
    Function Login(username As String, password As String) As Integer

      ' Check Id and Password combo: the password against the stored hash
      Dim alErr As New ArrayList
      Dim strSQL As String = "SELECT Id, Password FROM MBUser WHERE Username=@Username"
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL, New SqlParameter("@Username", If(username, String.Empty)))
      ' TryCast yields Nothing for a DBNull password; VerifyPassword then splits an empty string
      ' into one part and compares Nothing with the given text, which is False, so such an account
      ' never logs in.
      If ds.Tables(0).Rows.Count = 0 OrElse Not VerifyPassword(TryCast(ds.Tables(0).Rows(0)("Password"), String), password) Then
        Return 0
      Else
        Return ds.Tables(0).Rows(0)("Id")
      End If

    End Function

    ' True when password is the one this user's stored password was made from.
    Function CheckPassword(ByVal password As String) As Boolean
      ' Compares against the value loaded by the constructor or produced by the Password setter.
      Return VerifyPassword(mPassword, password)
    End Function

    ' A password is stored as base64(salt):base64(hash), 10000 iterations, as the Tablet client
    ' keeps its own. A stored value not of that form is an earlier plain one, compared as it is.
    Private Shared Function HashPassword(ByVal password As String) As String
      ' The integer salt size makes the class generate a random 16-byte salt, so each call gives a
      ' different string for the same password. The 16 bytes encode as 24 base64 characters and
      ' the 20 derived bytes as 28, giving 24 + 1 + 28 = 53 characters in all.
      Using kdf As New Rfc2898DeriveBytes(If(password, String.Empty), 16, 10000)
        Return Convert.ToBase64String(kdf.Salt) & ":" & Convert.ToBase64String(kdf.GetBytes(20))
      End Using
    End Function

    Private Shared Function VerifyPassword(ByVal stored As String, ByVal password As String) As Boolean
      ' Exactly two colon-separated parts counts as the hashed form; any other count is treated as
      ' plain.
      Dim parts() As String = If(stored, String.Empty).Split(":"c)
      ' Plain comparison is ordinal and case-sensitive, and a Nothing password is compared as an
      ' empty string.
      If parts.Length <> 2 Then Return String.Equals(stored, If(password, String.Empty))
      Try
        ' Reusing the stored salt with the same iteration count and output length makes the
        ' correct password reproduce the same base64 text.
        Using kdf As New Rfc2898DeriveBytes(If(password, String.Empty), Convert.FromBase64String(parts(0)), 10000)
          Return Convert.ToBase64String(kdf.GetBytes(20)) = parts(1)
        End Using
      Catch ex As FormatException
        Return String.Equals(stored, password)
      Catch ex As ArgumentException
        Return String.Equals(stored, password)
      End Try
    End Function

    ''' <summary>
    ''' True when any row already has this username; a Nothing username is searched as an empty
    ''' string.
    ''' </summary>
    Function NameIsTaken(username As String)
      ' Check if username is already taken.
      Dim strSQL As String = "SELECT username FROM MBUser WHERE Username=@Username"
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL, New SqlParameter("@Username", If(username, String.Empty)))
      If ds.Tables(0).Rows.Count = 0 Then
        Return False
      Else
        Return True
      End If
    End Function

    Private Function Update() As Boolean
      Dim connStr As String = DataConnHelper.getStrConn
      Dim spName As String = "sp_UpdateMBUser"
      ' Parameters are positional in this order; mPassword is sent as held, so a loaded hash is
      ' written back without being hashed again. The scalar result is not used.
      Dim params() As Object = {mid, mUsername, mFirstName, mLastName, mEmail, mPassword, mRoleId}
      Dim intId As Integer = CInt(SqlHelper.ExecuteScalar(connStr, spName, params))

      Return True

    End Function
    Private Function Insert() As Boolean
      Dim connStr As String = DataConnHelper.getStrConn
      Dim spName As String = "sp_AddMBUser"
      ' Same field order without Id; a positive scalar becomes the new Id.
      Dim params() As Object = {mUsername, mFirstName, mLastName, mEmail, mPassword, mRoleId}
      Dim intId As Integer = CInt(SqlHelper.ExecuteScalar(connStr, spName, params))

      If intId > 0 Then
        Me.mid = intId
        Return True
      Else
        Return False
      End If
    End Function


#Region "Properties"
    Public Property Id() As Integer
      Get
        Return mid
      End Get
      Set(ByVal Value As Integer)
        mid = Value
      End Set
    End Property
    Public Property Username() As String
      Get
        Return mUsername
      End Get
      Set(ByVal Value As String)
        mUsername = Value
      End Set
    End Property
    Public Property FirstName() As String
      Get
        Return mFirstName
      End Get
      Set(ByVal Value As String)
        mFirstName = Value
      End Set
    End Property
    Public Property LastName() As String
      Get
        Return mLastName
      End Get
      Set(ByVal Value As String)
        mLastName = Value
      End Set
    End Property
    Public Property Email() As String
      Get
        Return mEmail
      End Get
      Set(ByVal Value As String)
        mEmail = Value
      End Set
    End Property
    ''' <summary>
    ''' The getter returns the stored hash and the setter hashes whatever it receives, so copying
    ''' one user's Password into another hashes the hash, and that value no longer verifies.
    ''' </summary>
    Public Property Password() As String
      Get
        Return mPassword
      End Get
      Set(ByVal Value As String)
        mPassword = HashPassword(Value)
      End Set
    End Property
    Public Property RoleId() As Integer
      Get
        Return mRoleId
      End Get
      Set(ByVal Value As Integer)
        mRoleId = Value
      End Set
    End Property
    Public Property RoleName() As String
      Get
        Return mRoleName
      End Get
      Set(ByVal Value As String)
        mRoleName = Value
      End Set
    End Property
    ''' <summary>
    ''' Nothing parts concatenate as empty, so a user with only FirstName "Ann" gets "Ann " with a
    ''' trailing space.
    ''' </summary>
    Public ReadOnly Property Name() As String
      Get
        Return mFirstName & " " & mLastName
      End Get
    End Property

#End Region

  End Class
End Namespace
