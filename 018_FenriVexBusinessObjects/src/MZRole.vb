' Maps rows of the MZRole table to objects with an id, name and description, reading them by id
' and writing them back through stored procedures. The id-taking constructor is the loader that
' GetRoleList reuses for each row, so listing costs one extra query per role. Save chooses insert
' or update from whether the id is positive, and a successful insert stores the new key in the
' object so a later Save updates instead. Name lookups bind the name as a parameter and send
' Nothing as an empty string.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Exception
Imports System.Collections
Imports FenriVex.DataAccessObjects

Public Class MZRole

    Dim mId As Integer
    Dim mName As String
    Dim mDesc As String

#Region "Public Properties"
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

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads the role with the given id. If no row matches, the object keeps that id, but its name
    ''' and description stay Nothing.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        mId = id
        Dim ds As DataSet
        Dim dr As DataRow
        'get role information
        Dim sql As String = "SELECT * FROM MZRole WHERE Id=" & mId
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, sql)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        dr = ds.Tables(0).Rows(0)

        ' Null columns are skipped, so the fields stay Nothing rather than holding DBNull.
        If Not dr("Name") Is System.DBNull.Value Then mName = dr("Name")
        If Not dr("Description") Is System.DBNull.Value Then mDesc = dr("Description")
    End Sub
#End Region

    ''' <summary>
    ''' Called on an instance but leaves it unchanged. It returns a new list of freshly loaded
    ''' roles, and an empty table gives an empty list.
    ''' </summary>
    Public Function GetRoleList() As ArrayList
        Dim list As New ArrayList
        Dim ds As DataSet
        Dim dr As DataRow
        Dim role As MZRole
        Dim sql As String = "SELECT * FROM MZRole"
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, sql)
        If ds.Tables(0).Rows.Count = 0 Then
            Return list
        Else
            For Each dr In ds.Tables(0).Rows
                role = New MZRole(dr("Id"))
                list.Add(role)
            Next
        End If
        Return list
    End Function

    ''' <summary>
    ''' Example: a role built with New() has id 0, so Save inserts; one loaded with New(5) has id 5,
    ''' so Save updates.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            If mId > 0 Then
                Return Update()
            Else
                Return Insert()
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Function Delete() As Boolean
        Try
            ' Deleting an id with no row, such as 0 on an unsaved role, affects no rows and
            ' returns False.
            Dim sql As String = "Delete FROM MZRole WHERE Id=" & mId
            Dim i As Integer = SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn, CommandType.Text, sql)
            If i > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Matching follows the database's collation for the name column, and any returned row counts
    ''' as taken.
    ''' </summary>
    Public Function NameIsTaken(ByVal name As String) As Boolean
        Dim ds As DataSet
        Dim dr As DataRow
        Dim sql As String = "SELECT name FROM MZRole WHERE name=@name"
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, sql, _
            New SqlParameter("@name", If(name, String.Empty)))
        If ds.Tables(0).Rows.Count = 0 Then
            Return False
        End If
        Return True
    End Function

    Public Function GetRoleIdByName(ByVal name As String) As Integer
        Dim ds As DataSet
        Dim dr As DataRow
        Dim sql As String = "SELECT Id FROM MZRole WHERE name=@name"
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn, CommandType.Text, sql, _
            New SqlParameter("@name", If(name, String.Empty)))
        If ds.Tables(0).Rows.Count = 0 Then
            Return 0
        End If
        ' Returns the first matching row's Id. The 0 returned above is the same value Save treats
        ' as not yet stored.
        Return ds.Tables(0).Rows(0).Item("Id")

    End Function

    Private Function Update() As Boolean
        Dim i As Integer
        ' Values are passed by position, so their order must match the parameters of
        ' sp_UpdateMZRole.
        i = SqlHelper.ExecuteScalar( _
            DataConnHelper.getStrConn, _
            "sp_UpdateMZRole", _
            mId, _
            mName, _
            mDesc)
        Return True
    End Function

    Private Function Insert() As Boolean
        Dim i As Integer
        i = SqlHelper.ExecuteScalar( _
            DataConnHelper.getStrConn, _
            "sp_AddMZRole", _
            mName, _
            mDesc)
        ' The procedure's scalar result is taken as the new key. A result of 0 or less leaves mId
        ' unchanged and reports failure, so the next Save tries to insert again.
        If i > 0 Then
            mId = i
            Return True
        End If
        Return False
    End Function

End Class
