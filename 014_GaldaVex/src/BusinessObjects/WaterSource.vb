' Holds one water source and its samples, loading them from the WaterSource and Sample tables and
' saving through stored procedures. The id constructor reads the source row, then fills Samples
' through Sample.GetSampleListByLocation, which builds each sample with its own queries.
' GetWaterSourceList builds every source through that constructor, so listing sources also loads
' all their samples. Save chooses sp_UpdateWaterSource or sp_AddWaterSource by whether the id is
' positive.
Imports System.Data.SqlClient
Imports GaldaVex.DataAccessObjects

Namespace BusinessObjects
Public Class WaterSource
    Private mId As Integer
    Private mName As String
    Private mLocation As String
    Private mLatitude As String
    Private mLongitude As String
    Private mImageName As String
    Private mImageFile As Byte()
    ''' <summary>
    ''' Filled by the id constructor. Neither save procedure receives it, so changes to this list
    ''' are not written by Save.
    ''' </summary>
    Private mSamples As ArrayList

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

    Public Property Location() As String
        Get
            Return mLocation
        End Get
        Set(ByVal Value As String)
            mLocation = Value
        End Set
    End Property

    Public Property Latitude() As String
        Get
            Return mLatitude
        End Get
        Set(ByVal Value As String)
            mLatitude = Value
        End Set
    End Property

    Public Property Longitude() As String
        Get
            Return mLongitude
        End Get
        Set(ByVal Value As String)
            mLongitude = Value
        End Set
    End Property

    Public Property ImageName() As String
        Get
            Return mImageName
        End Get
        Set(ByVal Value As String)
            mImageName = Value
        End Set
    End Property

    Public Property ImageFile() As Byte()
        Get
            Return mImageFile
        End Get
        Set(ByVal Value As Byte())
            mImageFile = Value
        End Set
    End Property

    Public Property Samples() As ArrayList
        Get
            Return mSamples
        End Get
        Set(ByVal Value As ArrayList)
            mSamples = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves Id at 0 and Samples as Nothing, so Save inserts.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the source with this id, then its samples.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        mId = id
        'get data from database
        Dim SQLCommand As String
        SQLCommand = "SELECT * FROM WaterSource WHERE Id=" & mId

        Dim ds As Data.DataSet
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
        Dim dr As Data.DataRow
        If ds.Tables(0).Rows.Count = 0 Then
            ' With no matching row, Samples remains Nothing rather than an empty list.
            Exit Sub
        Else
            dr = ds.Tables(0).Rows(0)
        End If

        If Not dr.Item("Name") Is DBNull.Value Then
            mName = dr.Item("Name")
        End If
        If Not dr.Item("Location") Is DBNull.Value Then
            mLocation = dr.Item("Location")
        End If
        If Not dr.Item("Latitude") Is DBNull.Value Then
            mLatitude = dr.Item("Latitude")
        End If
        If Not dr.Item("Longitude") Is DBNull.Value Then
            mLongitude = dr.Item("Longitude")
        End If
        If Not dr.Item("ImageName") Is DBNull.Value Then
            mImageName = dr.Item("ImageName")
        End If
        If Not dr.Item("ImageFile") Is DBNull.Value Then
            mImageFile = dr.Item("ImageFile")
        End If

        ' An empty Sample is created only to call the list function, which ignores its instance
        ' state.
        Dim sampleObj As Sample = New Sample
        mSamples = sampleObj.GetSampleListByLocation(mId)

    End Sub

    ''' <summary>
    ''' Each source is loaded in full: 2 sources with 3 samples each take 1 + 2 × (1 + 1 + 3×2) = 17
    ''' queries.
    ''' </summary>
    Public Function GetWaterSourceList() As ArrayList
        Dim list As ArrayList = New ArrayList
        Dim SQLCommand As String
        SQLCommand = "SELECT * FROM WaterSource"

        Dim ds As Data.DataSet
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
        If ds.Tables(0).Rows.Count = 0 Then
            Return list
        End If

        For Each row As Data.DataRow In ds.Tables(0).Rows
            Dim obj As WaterSource = New WaterSource(row.Item("Id"))
            list.Add(obj)
        Next

        Return list
    End Function

    Public Function Save() As Boolean
        Try
            ' An id above 0 updates the existing row; otherwise a new row is inserted and its id
            ' recorded.
            If mId > 0 Then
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
            Dim SQLCommand As String
            SQLCommand = "Delete FROM WaterSource WHERE Id=" & mId

            Dim ds As Data.DataSet
            Dim dr As Data.DataRow
            ' True when at least one row was removed. The Samples list and mId are left unchanged.
            Dim nout As Integer = SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
            Return nout > 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function Update() As Boolean
        Dim id As Integer
        ' Values are passed positionally, so their order must match sp_UpdateWaterSource's
        ' parameters. True is returned whenever no exception is raised.
        id = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdateWaterSource", mId, _
            mName, mLocation, mLatitude, mLongitude, mImageName, mImageFile)

        Return True
    End Function

    Private Function Insert() As Boolean
        Dim id As Integer
        id = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddWaterSource", _
            mName, mLocation, mLatitude, mLongitude, mImageName, mImageFile)

        ' The returned id is kept only when positive, so the next Save updates instead of
        ' inserting again.
        If id > 0 Then
            mId = id
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
