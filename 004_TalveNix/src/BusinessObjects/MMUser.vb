Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports TalveNix.DataAccessObjects

Namespace BusinessObjects
    ''' <summary>
    ''' Holds one MMUser row with its role's id and name. It also stores and checks salted password
    ''' hashes for Login.
    ''' </summary>
    Public Class MMUser
        'properties
        Private mid As Integer
        ''' <summary>
        ''' mPassword always holds the stored form: a hash made by the setter, or the column value
        ''' read by the id constructor.
        ''' </summary>
        Private mUsername, mFirstName, mLastName, mEmail, mPassword As String
        Private mRoleId As Integer
        Private mRoleName As String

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
        Public Property Password() As String
            Get
                Return mPassword
            End Get
            Set(ByVal Value As String)
                ' Each assignment hashes with a fresh random salt, so the same password gives a
                ' different string every time. Assign plain text only; assigning the loaded
                ' Password back would hash the hash.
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
        ''' With both names unset this returns a single space, because "+" treats Nothing strings as
        ''' empty.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Return mFirstName + " " + mLastName
            End Get
        End Property


        Public Sub New()

        End Sub
        ''' <summary>
        ''' The outer join lets a user load even when RoleId matches no role. In that case the role
        ''' fields stay 0 and Nothing.
        ''' </summary>
        Public Sub New(ByVal id As Integer)
            mid = id

            Dim query As String
            ' The aliases keep the role's Id and Name from colliding with MMUser's own Id and
            ' Name-like columns. mRoleId is read from the joined role's Id, not from
            ' MMUser.RoleId.
            query = "SELECT MMUser.*, MMRole.Id as MMRoleId, MMRole.Name as MMRoleName FROM MMUser LEFT OUTER JOIN MMROLE ON MMUser.RoleId=MMRole.Id WHERE MMUser.Id=" & mid
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query)

            If (ds.Tables(0).Rows.Count = 0) Then
                Exit Sub
            End If
            Dim dr As DataRow = ds.Tables(0).Rows(0)

            If (dr("Username") IsNot DBNull.Value) Then
                mUsername = dr("Username")
            End If
            If (dr("FirstName") IsNot DBNull.Value) Then
                mFirstName = dr("FirstName")
            End If
            If (dr("LastName") IsNot DBNull.Value) Then
                mLastName = dr("LastName")
            End If
            If (dr("Email") IsNot DBNull.Value) Then
                mEmail = dr("Email")
            End If
            If (dr("Password") IsNot DBNull.Value) Then
                ' Writes the field directly, bypassing the hashing setter, so the stored value is
                ' kept as it is.
                mPassword = dr("Password")
            End If
            If (dr("MMRoleId") IsNot DBNull.Value) Then
                mRoleId = dr("MMRoleId")
            End If
            If (dr("MMRoleName") IsNot DBNull.Value) Then
                mRoleName = dr("MMRoleName")
            End If
        End Sub

        ''' <summary>
        ''' Builds each user through the id constructor, so N users cost N + 1 queries.
        ''' </summary>
        Public Function GetUserList() As ArrayList
            Dim list As ArrayList = New ArrayList()
            Dim query As String
            query = "SELECT * FROM MMUser"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query)

            If (ds.Tables(0).Rows.Count = 0) Then
                Return list
            End If

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim user As MMUser = New MMUser(CInt(dr("Id")))
                list.Add(user)
            Next
            Return list
        End Function

        ''' <summary>
        ''' Id above 0 updates and anything else inserts; a successful Insert stores the new id.
        ''' </summary>
        Public Function Save() As Boolean
            Try
                If mid > 0 Then
                    Return Update()
                Else
                    Return Insert()
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Delete() As Boolean
            Try
                Dim query As String = "Delete FROM MMUser WHERE Id=" & mid
                If (SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn(), CommandType.Text, query) > 0) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Returns the user's Id, or 0 for both an unknown username and a wrong password, so
        ''' callers cannot tell the two apart.
        ''' </summary>
        Public Function Login(ByVal username As String, ByVal password As String) As Integer
            Dim query As String = "SELECT Id, Password FROM MMUser WHERE Username=@Username"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query, New SqlParameter("@Username", username & ""))
            ' TryCast gives Nothing for a DBNull password, and VerifyPassword turns that into an
            ' empty string. A null stored password therefore matches only an empty password.
            If (ds.Tables(0).Rows.Count = 0) OrElse Not VerifyPassword(TryCast(ds.Tables(0).Rows(0)("Password"), String), password & "") Then
                Return 0
            End If
            ' With duplicate usernames only the first row is checked.
            Return ds.Tables(0).Rows(0)("Id")
        End Function
        ' A password is stored as base64(salt):base64(hash), 10000 iterations. A stored value not
        ' of that form is an earlier plain one, compared as it is.
        Private Shared Function HashPassword(ByVal password As String) As String
            ' A 16-byte salt encodes to 24 base64 characters and the 20-byte key to 28, giving a
            ' 53-character stored string.
            Using kdf As New Rfc2898DeriveBytes(password & "", 16, 10000)
                Return Convert.ToBase64String(kdf.Salt) & ":" & Convert.ToBase64String(kdf.GetBytes(20))
            End Using
        End Function
        Private Shared Function VerifyPassword(ByVal stored As String, ByVal password As String) As Boolean
            ' The base64 alphabet has no colon, so a value from HashPassword always splits into
            ' exactly two parts.
            Dim parts() As String = (stored & "").Split(":"c)
            ' String.Equals is an ordinal, case-sensitive comparison.
            If parts.Length <> 2 Then Return String.Equals(stored, password)
            Try
                ' Re-derives the key from the stored salt. The 10000 iterations and the 20-byte
                ' length must match HashPassword, or existing hashes stop verifying.
                Using kdf As New Rfc2898DeriveBytes(password, Convert.FromBase64String(parts(0)), 10000)
                    Return Convert.ToBase64String(kdf.GetBytes(20)) = parts(1)
                End Using
            Catch ex As FormatException
                Return String.Equals(stored, password)
            Catch ex As ArgumentException
                Return String.Equals(stored, password)
            End Try
        End Function
        ''' <summary>
        ''' No return type is declared, so the Boolean results are returned as Object. Nothing is
        ''' turned into an empty username before binding.
        ''' </summary>
        Public Function NameIsTaken(ByVal username As String)
            Dim query As String = "SELECT username FROM MMUser WHERE Username=@Username"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query, New SqlParameter("@Username", username & ""))
            If (ds.Tables(0).Rows.Count = 0) Then
                Return False
            End If
            Return True
        End Function
        Private Function Update() As Boolean
            ' mPassword goes to the procedure in its stored form, so an untouched password is
            ' saved unchanged.
            Dim id As Integer = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdateMMUser", mid, mUsername, mFirstName, mLastName, mEmail, mPassword, mRoleId)
            Return True
        End Function
        Private Function Insert() As Boolean
            ' The procedure must return the new id; 0 or less leaves Id unchanged and returns
            ' False.
            Dim id As Integer = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddMMUser", mUsername, mFirstName, mLastName, mEmail, mPassword, mRoleId)
            If (id > 0) Then
                mid = id
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
