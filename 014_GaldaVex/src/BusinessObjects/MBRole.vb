Imports GaldaVex.DataAccessObjects
Imports System.Data.SqlClient
Imports System.Security.Principal


Namespace BusinessObjects
  ''' <summary>
  ''' Role record read from and written to the MBRole table; an Id of zero marks an object not yet
  ''' stored, which is what Save keys on.
  ''' </summary>
  Public Class MBRole
    Private mId As Integer
    Private mName As String
    Private mDesc As String

    Sub New()
    End Sub
    ''' <summary>
    ''' If no row matches, Name and Description stay Nothing while Id keeps the requested value, so
    ''' a later Save goes to Update with that id rather than inserting.
    ''' </summary>
    Sub New(ByVal id As Integer)
      '' Get MBRole object from database, given identifier

      mId = id

      ' Query
      Dim strSQL As String = "SELECT * FROM MBRole WHERE Id=" & mId
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL)
      If ds.Tables(0).Rows.Count = 0 Then
        ' None
      Else
        ' Object
        Dim row As DataRow = ds.Tables(0).Rows(0)
        ' DBNull columns are skipped, leaving the field Nothing instead of failing on the
        ' assignment.
        If row("Name") IsNot DBNull.Value Then mName = row("Name")
        If row("Description") IsNot DBNull.Value Then mDesc = row("Description")
      End If 'If ds.Tables(0).Rows.Count=0 Then

    End Sub

    ' Simple load of all needed data for list screen
    Function GetRoleList() As ArrayList
      Dim outArr As ArrayList = New ArrayList
      Dim strSQL As String = "SELECT * FROM MBRole"
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL)
      If ds.Tables(0).Rows.Count = 0 Then Return outArr
      Dim row As DataRow
      Dim role As MBRole
      ' Only Id is read from this first result; each role is then reloaded through the id
      ' constructor, one query per row.
      For Each row In ds.Tables(0).Rows
        role = New MBRole(CInt(row("Id")))
        outArr.Add(role)
      Next row
      Return outArr
    End Function

    ''' <summary>
    ''' Any positive Id is taken as an existing row and updated; zero or a negative Id inserts.
    ''' Exceptions reach the caller.
    ''' </summary>
    Function Save() As Boolean
      Try
        If mId > 0 Then
          Return Update()
        Else
          Return Insert()
        End If 'If mId > 0 Then
      Catch ex As Exception
        Throw ex
      End Try

    End Function
    Function Delete() As Boolean
      ' Delete this Role
      Try
        Dim strSQL As String = "Delete FROM MBRole WHERE Id=" & mId
        ' True only when at least one row was removed; an Id that matches nothing returns False.
        Return 0 < SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn, CommandType.Text, strSQL)
      Catch ex As Exception
        Throw ex
      End Try
    End Function

    ''' <summary>
    ''' True when any row has exactly this name; Nothing is searched as an empty string, and case
    ''' handling follows the database collation.
    ''' </summary>
    Function NameIsTaken(name As String) As Boolean
      ' Check if the new Role name is already taken.
      Dim strSQL As String = "SELECT name FROM MBRole WHERE name=@Name"
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL, New SqlParameter("@Name", If(name, String.Empty)))
      If ds.Tables(0).Rows.Count = 0 Then
        Return False
      Else
        Return True
      End If
    End Function

    ''' <summary>
    ''' Returns the Id of the first matching row, or 0 when there is none, the same value Save
    ''' treats as not stored.
    ''' </summary>
    Function GetRoleIdByName(name As String) As Integer
      Dim strSQL As String = "SELECT Id FROM MBRole WHERE name=@Name"
      Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, strSQL, New SqlParameter("@Name", If(name, String.Empty)))
      If ds.Tables(0).Rows.Count = 0 Then
        Return 0
      Else
        Return ds.Tables(0).Rows(0)("Id")
      End If
    End Function


    Private Function Update() As Boolean
      Dim connStr As String = DataConnHelper.getStrConn
      Dim spName As String = "sp_UpdateMBRole"
      Dim params() As Object = {mId, mName, mDesc}
      ' Parameters go to the procedure by position in the order Id, Name, Description; the scalar
      ' result is converted but not used, so True comes back whenever no exception is raised.
      Dim intId As Integer = CInt(SqlHelper.ExecuteScalar(connStr, spName, params))

      Return True

    End Function
    Private Function Insert() As Boolean
      Dim connStr As String = DataConnHelper.getStrConn
      Dim spName As String = "sp_AddMBRole"
      Dim params() As Object = {mName, mDesc}
      ' The procedure's scalar is taken as the new Id; storing a positive value makes later Save
      ' calls update instead of inserting again.
      Dim intId As Integer = CInt(SqlHelper.ExecuteScalar(connStr, spName, params))

      If intId > 0 Then
        Me.mid = intId
        Return True
      Else
        Return False
      End If
    End Function


#Region "Properties"
    ''' <summary>
    ''' Setting a positive Id before Save makes it update that row rather than add one.
    ''' </summary>
    Public Property Id() As Integer
      Get
        Return mId
      End Get
      Set(ByVal Value As Integer)
        mId = Value
      End Set
    End Property
    Public Property Name() As String
      Get
        Return mName
      End Get
      Set(ByVal Value As String)
        mName = Value
      End Set
    End Property
    Public Property Description() As String
      Get
        Return mDesc
      End Get
      Set(ByVal Value As String)
        mDesc = Value
      End Set
    End Property

#End Region

  End Class
End Namespace
