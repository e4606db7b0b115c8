' Maps one row of the Painting table to an object and writes it back. The constructor that takes
' an Id loads the full row. GetPaintingsByGallery selects only the Ids for a gallery and builds
' each painting through that constructor. Save chooses sp_UpdatePainting or sp_AddPainting from
' mId, and an insert adopts the procedure's scalar result as the new Id. All database calls go
' through SqlHelper, using the connection string from DataConnHelper.getStrConn.
Imports System.Data
Imports System.Data.SqlClient
Imports TalveNix.DataAccessObjects


Namespace BusinessObjects
Public Class Painting

    ''' <summary>
    ''' Zero on a new object. Save treats any value above zero as an existing row, so it decides
    ''' between update and insert.
    ''' </summary>
    Private mId As Integer
    Public Property Id() As Integer
        Get
            Return mId
        End Get
        Set(ByVal Value As Integer)
            mId = Value
        End Set
    End Property

    Private mGalleryId As Integer
    Public Property GalleryId() As Integer
        Get
            Return mGalleryId
        End Get
        Set(ByVal Value As Integer)
            mGalleryId = Value
        End Set
    End Property

    Private mNumber As String
    Public Property Number() As String
        Get
            Return mNumber
        End Get
        Set(ByVal Value As String)
            mNumber = Value
        End Set
    End Property

    Private mTitle As String
    Public Property Title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal Value As String)
            mTitle = Value
        End Set
    End Property

    Private mPainter As String
    Public Property Painter() As String
        Get
            Return mPainter
        End Get
        Set(ByVal Value As String)
            mPainter = Value
        End Set
    End Property

    Private mDates As String
    Public Property Dates() As String
        Get
            Return mDates
        End Get
        Set(ByVal Value As String)
            mDates = Value
        End Set
    End Property

    Private mDescription As String
    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal Value As String)
            mDescription = Value
        End Set
    End Property

    Private mMainImage As String
    Public Property MainImage() As String
        Get
            Return mMainImage
        End Get
        Set(ByVal Value As String)
            mMainImage = Value
        End Set
    End Property

    Private mSmallImage As String
    Public Property SmallImage() As String
        Get
            Return mSmallImage
        End Get
        Set(ByVal Value As String)
            mSmallImage = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the row whose Id equals paintingId. If no row matches, mId still holds paintingId
    ''' while the other fields keep their defaults (0 and Nothing). The object then looks like an
    ''' existing but empty painting, and a later Save would call the update procedure.
    ''' </summary>
    Public Sub New(ByVal paintingId As Integer)
        mId = paintingId

        Dim sSql As String = "SELECT * FROM Painting " & _
                        "WHERE Id=" & mId

        Dim Ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, sSql)
        Dim R As DataRow

        If Ds.Tables(0).Rows.Count = 0 Then
            'nothing to populate
        Else
            R = Ds.Tables(0).Rows(0)
            ' DBNull columns are skipped, leaving the field at its default. Each assignment relies
            ' on implicit conversion from Object to the field's type.
            If R("GalleryId") IsNot DBNull.Value Then mGalleryId = R("GalleryId")
            If R("Number") IsNot DBNull.Value Then mNumber = R("Number")
            If R("Title") IsNot DBNull.Value Then mTitle = R("Title")
            If R("Painter") IsNot DBNull.Value Then mPainter = R("Painter")
            If R("Dates") IsNot DBNull.Value Then mDates = R("Dates")
            If R("Description") IsNot DBNull.Value Then mDescription = R("Description")
            If R("MainImage") IsNot DBNull.Value Then mMainImage = R("MainImage")
            If R("SmallImage") IsNot DBNull.Value Then mSmallImage = R("SmallImage")
        End If
    End Sub

    ''' <summary>
    ''' Uses no instance state, so a blank Painting can serve as the caller. It returns an empty
    ''' ArrayList, not Nothing, when the gallery has no paintings, and the rows come back in the
    ''' database's sort order for Number.
    ''' </summary>
    Public Function GetPaintingsByGallery(ByVal galleryId As Integer) As ArrayList
        Dim list As New ArrayList

        Dim sSql As String = "SELECT Id FROM Painting WHERE GalleryId=" & galleryId & " ORDER BY Number"

        Dim Ds As DataSet = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), CommandType.Text, sSql)
        Dim R As DataRow

        If Ds.Tables(0).Rows.Count = 0 Then
            Return list
        Else
            Dim p As Painting
            For Each R In Ds.Tables(0).Rows
                ' Each Id runs its own SELECT through the loading constructor, so a gallery of 20
                ' paintings costs 21 queries.
                p = New Painting(R("Id"))
                list.Add(p)
            Next
            Return list
        End If
    End Function

    ''' <summary>
    ''' Performs an Insert or Update based on the value of the 
    ''' primary key property.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            ' For example, mId = 7 goes to Update, while mId = 0 or a negative value goes to
            ' Insert.
            If mId > 0 Then Return Update()
            Return Insert()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row matching mId and returns True when at least one row was affected. It returns
    ''' False when none matched, for example mId = 0 on an unsaved object. Fields, including mId,
    ''' are left as they were.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            Dim sSql As String = "Delete FROM Painting WHERE Id=" & mId
            Return 0 < SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn(), CommandType.Text, sSql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Arguments are passed by position, so their order must match sp_UpdatePainting's parameter
    ''' list. The function returns True whenever the call completes without throwing.
    ''' </summary>
    Private Function Update() As Boolean
        Dim i As Integer

        i = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdatePainting", _
                                        mId, _
                                        mGalleryId, _
                                        mNumber, _
                                        mTitle, _
                                        mPainter, _
                                        mDates, _
                                        mDescription, _
                                        mMainImage, _
                                        mSmallImage)

        Return True
    End Function

    ''' <summary>
    ''' Passes the same fields as Update, minus the Id, in sp_AddPainting's parameter order. A
    ''' result of 42 sets mId to 42 and returns True, so the next Save updates that row. A result of
    ''' 0 or less leaves mId unchanged and returns False.
    ''' </summary>
    Private Function Insert() As Boolean
        Dim i As Integer

        i = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddPainting", _
                                        mGalleryId, _
                                        mNumber, _
                                        mTitle, _
                                        mPainter, _
                                        mDates, _
                                        mDescription, _
                                        mMainImage, _
                                        mSmallImage)

        If i > 0 Then
            mId = i
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
