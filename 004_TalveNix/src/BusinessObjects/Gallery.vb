Imports System.Data
Imports System.Data.SqlClient
Imports TalveNix.DataAccessObjects

Namespace BusinessObjects
    ''' <summary>
    ''' Holds one Gallery row; the id constructor loads it together with its paintings, and Save
    ''' picks an insert or an update from Id.
    ''' </summary>
    Public Class Gallery
        'properties
        Private mId As Integer
        Private mNumber As String
        Private mName As String
        Private mMainImage As String
        Private mSmallImage As String
        ''' <summary>
        ''' Filled only by the id constructor from Painting.GetPaintingsByGallery; Save and Delete
        ''' never read it.
        ''' </summary>
        Private mPaintings As ArrayList

        Public Property Id() As Integer
            Get
                Return mId
            End Get
            Set(ByVal Value As Integer)
                mId = Value
            End Set
        End Property
        Public Property Number() As String
            Get
                Return mNumber
            End Get
            Set(ByVal Value As String)
                mNumber = Value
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
        Public Property MainImage() As String
            Get
                Return mMainImage
            End Get
            Set(ByVal Value As String)
                mMainImage = Value
            End Set
        End Property
        Public Property SmallImage() As String
            Get
                Return mSmallImage
            End Get
            Set(ByVal Value As String)
                mSmallImage = Value
            End Set
        End Property
        Public Property Paintings() As ArrayList
            Get
                Return mPaintings
            End Get
            Set(ByVal Value As ArrayList)
                mPaintings = Value
            End Set
        End Property


        Public Sub New()
        End Sub
        ''' <summary>
        ''' Id is set before the lookup, so an id with no row still gives an object with that Id and
        ''' Nothing fields, and its Save would take the Update path.
        ''' </summary>
        Public Sub New(ByVal galleryId As Integer)
            mId = galleryId

            Dim query As String
            query = "SELECT * FROM Gallery WHERE Id=" & mId & " ORDER BY Number"
            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query)

            If (ds.Tables(0).Rows.Count = 0) Then
                Exit Sub
            End If
            Dim dr As DataRow = ds.Tables(0).Rows(0)

            ' Each DBNull check leaves the field as Nothing instead of failing when a null column
            ' is converted to String.
            If (dr("Number") IsNot DBNull.Value) Then
                mNumber = dr("Number")
            End If
            If (dr("Name") IsNot DBNull.Value) Then
                mName = dr("Name")
            End If
            If (dr("MainImage") IsNot DBNull.Value) Then
                mMainImage = dr("MainImage")
            End If
            If (dr("SmallImage") IsNot DBNull.Value) Then
                mSmallImage = dr("SmallImage")
            End If

            ' Runs only after a row was found, so a missing gallery keeps Paintings as Nothing
            ' rather than an empty list.
            Dim painting As Painting = New Painting()
            mPaintings = painting.GetPaintingsByGallery(mId)
        End Sub

        ''' <summary>
        ''' Uses no instance state. It reads the ids, then builds each Gallery through the id
        ''' constructor, so three galleries cost one id query plus three row queries plus three
        ''' painting lookups.
        ''' </summary>
        Public Function GetGalleryList() As ArrayList
            Dim list As ArrayList = New ArrayList()
            Dim query As String
            query = "SELECT Id FROM Gallery ORDER BY Number"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, query)

            ' Returning here gives the same empty list the loop would give for zero rows.
            If (ds.Tables(0).Rows.Count = 0) Then
                Return list
            End If

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim gallery As Gallery = New Gallery(CInt(dr("Id")))
                list.Add(gallery)
            Next
            Return list
        End Function

        ''' <summary>
        ''' Id above 0 marks a stored row. Zero or less means new, and a successful Insert stores
        ''' the new id so the next Save updates instead.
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
        ''' True only when at least one row was removed; an unsaved gallery with Id 0 matches
        ''' nothing and gives False.
        ''' </summary>
        Public Function Delete() As Boolean
            Try
                Dim query As String = "Delete FROM Gallery WHERE Id=" & mId
                If (SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn(), CommandType.Text, query) > 0) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function Update() As Boolean
            ' The scalar is ignored, so this reports True whenever the procedure call does not
            ' throw. The values are passed positionally and must stay in the procedure's parameter
            ' order.
            Dim id As Integer = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdateGallery", mId, mNumber, mName, mMainImage, mSmallImage)
            Return True
        End Function
        Private Function Insert() As Boolean
            ' The procedure must return the new id. A result of 0 or less leaves mId unchanged and
            ' returns False, so a later Save tries Insert again.
            Dim id As Integer = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddGallery", mNumber, mName, mMainImage, mSmallImage)
            If (id > 0) Then
                mId = id
                Return True
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
