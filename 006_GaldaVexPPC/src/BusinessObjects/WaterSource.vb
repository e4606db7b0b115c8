Imports GaldaVex.PPC.DataAccessObjects

Namespace BusinessObjects
Public Class WaterSource

    Private mId As Integer = 0
    Private mName As String = String.Empty
    Private mLocation As String = String.Empty
    Private mLatitude As String = String.Empty
    Private mLongitude As String = String.Empty
    ''' <summary>
    ''' Child samples. The list starts empty, so Insert on a new object writes only the source row.
    ''' </summary>
    Private mSamples As New ArrayList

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

    Public Property Samples() As ArrayList
        Get
            Return mSamples
        End Get
        Set(ByVal value As ArrayList)
            mSamples = value
        End Set
    End Property

    Sub New()

    End Sub

    ''' <summary>
    ''' Loads the source's columns and then all of its samples. A missing row returns early, leaving
    ''' Samples as the empty list from its declaration.
    ''' </summary>
    Sub New(ByVal id As Integer)
        Dim ds As DataSet
        Dim row As DataRow
        Dim u As New Util()
        Dim strSQL As String

        mId = id
        strSQL = "SELECT * FROM WaterSource WHERE Id=" & mId

        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            Return
        Else
            row = ds.Tables(0).Rows(0)
            If row.Item("Name") IsNot DBNull.Value Then mName = row.Item("Name")
            If row.Item("Location") IsNot DBNull.Value Then mLocation = row.Item("Location")
            ' Coordinates are kept as text exactly as stored.
            If row.Item("Latitude") IsNot DBNull.Value Then mLatitude = row.Item("Latitude")
            If row.Item("Longitude") IsNot DBNull.Value Then mLongitude = row.Item("Longitude")
        End If

        strSQL = "select * from Sample where WaterSourceId=" & mId

        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        mSamples = New ArrayList()

        If ds.Tables(0).Rows.Count = 0 Then
            Return
        Else
            For Each row In ds.Tables(0).Rows
                ' Each child goes through Sample's loading constructor, which costs two more
                ' queries per sample.
                mSamples.Add(New Sample(row.Item("Id")))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the service's water source list as an XML string, without parsing it.
    ''' </summary>
    Public Function GetRemoteWaterSourceXML() As String

        Dim ws As New Server.MB_WS

        Dim u As New Util()
        ws.Url = u.GetURL

        Return ws.GetWaterSources()

    End Function

    ''' <summary>
    ''' Each entry is built by the loading constructor, so this loads every source along with all of
    ''' its samples. No rows gives an empty list.
    ''' </summary>
    Public Function GetWaterSourceList() As ArrayList

        Dim waterSourceList As New ArrayList()
        Dim myWaterSource As WaterSource
        Dim ds As DataSet
        Dim row As DataRow
        Dim u As New Util()
        Dim strSQL As String

        strSQL = "SELECT * FROM WaterSource"

        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            Return waterSourceList
        Else
            For Each row In ds.Tables(0).Rows
                myWaterSource = New WaterSource(row.Item("Id"))
                waterSourceList.Add(myWaterSource)
            Next
        End If

        Return waterSourceList

    End Function

    Public Function Insert() As Boolean
        Dim ret As Integer
        Dim mySample As Sample
        Dim u As New Util()
        Dim strSQL As String

        ' Text values have their apostrophes doubled so they stay inside their quoted literals.
        ' mId is written as given, so the caller sets it beforehand.
        strSQL = "INSERT INTO WaterSource (Id, Name, Location, Latitude, Longitude) VALUES (" & mId & ", '" & Replace(mName, "'", "''") & "', '" & Replace(mLocation, "'", "''") & "', '" & Replace(mLatitude, "'", "''") & "', '" & Replace(mLongitude, "'", "''") & "')"
        SqlCEHelper.ExecuteCommand(u.GetStrConn, strSQL)

        'and then insert its child rows
        For Each mySample In mSamples
            mySample.Insert()
        Next
        Return True
    End Function


End Class
End Namespace
