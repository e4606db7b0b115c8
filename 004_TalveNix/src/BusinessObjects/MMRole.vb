Imports System.Data
Imports System.Data.SqlClient
Imports TalveNix.DataAccessObjects

Namespace BusinessObjects
    ''' <summary>
    ''' Holds one MMRole row; it mirrors the Gallery pattern of id constructor, list builder and
    ''' Save/Delete, with name lookups added.
    ''' </summary>
    Public Class MMRole
        Dim mId As Integer
        Dim mName As String
        Dim mDesc As String

        Public Property Id() As Integer
            Get
                ' VB names are case-insensitive, so mid here and in Insert is the same field as
                ' mId.
                Return mid
            End Get
            Set(ByVal Value As Integer)
                mid = Value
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

        Public Sub New()

        End Sub
        ''' <summary>
        ''' A missing id leaves Name and Description as Nothing while Id keeps the value passed in.
        ''' </summary>
        Public Sub New(ByVal id As Integer)
            mId = id

            Dim query As String
            query = "SELECT * FROM MMRole WHERE Id=" & mId
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query)

            If (ds.Tables(0).Rows.Count = 0) Then
                Exit Sub
            End If
            Dim dr As DataRow = ds.Tables(0).Rows(0)


            ' Null columns stay Nothing rather than failing on conversion.
            If (dr("Name") IsNot DBNull.Value) Then
                mName = dr("Name")
            End If
            If (dr("Description") IsNot DBNull.Value) Then
                mDesc = dr("Description")
            End If
        End Sub

        ''' <summary>
        ''' Builds each role through the id constructor, so N roles cost N + 1 queries.
        ''' </summary>
        Public Function GetRoleList() As ArrayList
            Dim list As ArrayList = New ArrayList()
            Dim query As String
            query = "SELECT * FROM MMRole"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query)

            If (ds.Tables(0).Rows.Count = 0) Then
                Return list
            End If

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim role As MMRole = New MMRole(CInt(dr("Id")))
                list.Add(role)
            Next
            Return list
        End Function

        ''' <summary>
        ''' Same rule as the other business objects: Id above 0 updates, anything else inserts.
        ''' </summary>
        Public Function Save() As Boolean
            Try
                If mId > 0 Then
                    Return Update()
                Else
                    Return Insert()
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' False when no row had this Id, including an unsaved role with Id 0.
        ''' </summary>
        Public Function Delete() As Boolean
            Try
                Dim query As String = "Delete FROM MMRole WHERE Id=" & mId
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
        ''' Concatenating with "" turns a Nothing name into an empty string before it is bound as a
        ''' parameter. Any returned row counts as taken.
        ''' </summary>
        Public Function NameIsTaken(ByVal name As String) As Boolean
            Dim query As String = "SELECT name FROM MMRole WHERE name=@Name"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query, New SqlParameter("@Name", name & ""))
            If (ds.Tables(0).Rows.Count = 0) Then
                Return False
            End If
            Return True
        End Function
        ''' <summary>
        ''' Returning Nothing from an Integer function yields 0, so callers get 0 for an unknown
        ''' name, which Save also treats as unsaved.
        ''' </summary>
        Public Function GetRoleIdByName(ByVal name As String) As Integer
            Dim query As String = "SELECT Id FROM MMRole WHERE name=@Name"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query, New SqlParameter("@Name", name & ""))
            If (ds.Tables(0).Rows.Count = 0) Then
                Return Nothing
            End If
            ' If several rows share the name, the first row's Id is returned.
            Return ds.Tables(0).Rows(0)("Id")
        End Function
        Private Function Update() As Boolean
            ' The result is discarded, and True is returned whenever the call does not throw.
            Dim id As Integer = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdateMMRole", mId, mName, mDesc)
            Return True
        End Function
        Private Function Insert() As Boolean
            ' The procedure must return the new id; 0 or less leaves Id unchanged and reports
            ' failure.
            Dim id As Integer = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddMMRole", mName, mDesc)
            If (id > 0) Then
                mid = id
                Return True
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
