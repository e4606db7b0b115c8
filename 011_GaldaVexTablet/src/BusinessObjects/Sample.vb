' Represents one water sample whose readings are kept as text, and links the local database to a
' remote web service. The id constructor fills the fields from the local Sample table and then
' looks up the water source name with a second query. Inserts and updates go through stored
' procedures that take every field in a fixed order, while deleting and renumbering use direct
' SQL. The remote methods point a Server.MB_WS proxy at the URL from Util before each call. Rows
' with negative ids are local ones: GetTempId gives out the next negative id, GetNewSamples loads
' all such rows, and ChangeSampleId renumbers a row.
Imports GaldaVex.Tablet.DataAccessObjects
Namespace BusinessObjects
Public Class Sample
    Private mid As Integer
    Private mWaterSourceId As Integer
    Private mSampleDate As String
    ''' <summary>
    ''' Readings start as "0", so a new sample or a NULL column reads as zero text rather than
    ''' Nothing.
    ''' </summary>
    Private mTemperature As String = "0"
    Private mpH As String = "0"
    Private mAmmonia As String = "0"
    Private mNitrate As String = "0"
    Private mNitrite As String = "0"
    Private mNotes As String = ""
    ''' <summary>
    ''' Stays Nothing when the ImageNotes column is NULL or the sample was never loaded.
    ''' </summary>
    Private mImageNotes() As Byte
    ''' <summary>
    ''' Declared without As, so it is typed Object. It keeps "" when no WaterSource row matches.
    ''' </summary>
    Private mWaterSourceName = ""

    Public Property Id() As Integer
        Get
            Return mid
        End Get
        Set(ByVal Value As Integer)
            mid = Value
        End Set
    End Property


    Public Property WaterSourceId() As Integer
        Get
            Return mWaterSourceId
        End Get
        Set(ByVal Value As Integer)
            mWaterSourceId = Value
        End Set
    End Property

    Public Property SampleDate() As String
        Get
            Return mSampleDate
        End Get
        Set(ByVal Value As String)
            mSampleDate = Value
        End Set
    End Property

    Public Property Temperature() As String
        Get
            Return mTemperature
        End Get
        Set(ByVal Value As String)
            mTemperature = Value
        End Set
    End Property

    Public Property pH() As String
        Get
            Return mpH
        End Get
        Set(ByVal Value As String)
            mpH = Value
        End Set
    End Property

    Public Property Ammonia() As String
        Get
            Return mAmmonia
        End Get
        Set(ByVal Value As String)
            mAmmonia = Value
        End Set
    End Property

    Public Property Nitrate() As String
        Get
            Return mNitrate
        End Get
        Set(ByVal Value As String)
            mNitrate = Value
        End Set
    End Property

    Public Property Nitrite() As String
        Get
            Return mNitrite
        End Get
        Set(ByVal Value As String)
            mNitrite = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

    Public Property ImageNotes() As Byte()
        Get
            Return mImageNotes
        End Get
        Set(ByVal Value As Byte())
            mImageNotes = Value
        End Set
    End Property

    Public ReadOnly Property WaterSourceName
        Get
            Return mWaterSourceName
        End Get
    End Property

    ''' <summary>
    ''' Joins the source name and the date with " - ". When no name was found, the text starts with
    ''' " - ".
    ''' </summary>
    Public ReadOnly Property DisplayName()
        Get
            Return mWaterSourceName & " - " & mSampleDate
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default, so the caller must set the properties, Id included,
    ''' before Insert.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' When no row matches, only mid is set and every other field keeps its default, so the caller
    ''' cannot tell a missing row from an empty one.
    ''' </summary>
    Public Sub New(ByVal sampleId As Integer)
        Dim query As String
        Dim ds As DataSet
        Dim dr As DataRow
        Dim util As New Util()
        mid = sampleId
        query = "SELECT * FROM Sample WHERE Id=" & mid
        ds = SqlHelper.ExecuteDataset(util.GetStrConn, CommandType.Text, query)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        Else
            dr = ds.Tables(0).Rows(0)
            ' Each column is copied only when it is not DBNull, so a NULL keeps the field's
            ' default.
            If Not (dr.Item("WaterSourceId") Is System.DBNull.Value) Then
                mWaterSourceId = dr.Item("WaterSourceId")
            End If
            If Not (dr.Item("SampleDate") Is System.DBNull.Value) Then
                mSampleDate = dr.Item("SampleDate")
            End If
            If Not (dr.Item("Temperature") Is System.DBNull.Value) Then
                ' Temperature and Nitrate are converted to text unformatted, unlike the three
                ' readings formatted below.
                mTemperature = dr.Item("Temperature")
            End If
            If Not (dr.Item("pH") Is System.DBNull.Value) Then
                ' "0.0" fixes one decimal place, so a stored 7 becomes "7.0".
                mpH = Format(dr.Item("pH"), "0.0")
            End If
            If Not (dr.Item("Ammonia") Is System.DBNull.Value) Then
                mAmmonia = Format(dr.Item("Ammonia"), "0.0")
            End If
            If Not (dr.Item("Nitrate") Is System.DBNull.Value) Then
                mNitrate = dr.Item("Nitrate")
            End If
            If Not (dr.Item("Nitrite") Is System.DBNull.Value) Then
                mNitrite = Format(dr.Item("Nitrite"), "0.0")
            End If
            If Not (dr.Item("Notes") Is System.DBNull.Value) Then
                mNotes = dr.Item("Notes")
            End If
            If Not (dr.Item("ImageNotes") Is System.DBNull.Value) Then
                mImageNotes = dr.Item("ImageNotes")
            End If

            '*** get the watersource name
            query = "SELECT Name from WaterSource where Id=" & mWaterSourceId
            ds = SqlHelper.ExecuteDataset(util.GetStrConn, CommandType.Text, query)
            If ds.Tables(0).Rows.Count = 0 Then
                ' When no source matches, the sample stays loaded and the name stays "".
                Exit Sub
            Else
                dr = ds.Tables(0).Rows(0)
                If Not (dr.Item("Name") Is System.DBNull.Value) Then
                    mWaterSourceName = dr.Item("Name")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the XML text to the web service and returns the service's integer unchanged.
    ''' </summary>
    Public Function AddSampleToServer(ByVal sampleXML As String) As Integer
        Dim ws As New Server.MB_WS
        Dim u As New Util()
        ws.Url = u.GetURL()
        Return ws.AddSample(sampleXML)
    End Function

    ''' <summary>
    ''' Fetches the image bytes for the given id from the server rather than from the local row.
    ''' </summary>
    Public Function GetRemoteImageNotes(ByVal sampleId As Integer) As Byte()
        Dim ws As New Server.MB_WS
        Dim u As New Util()
        ws.Url = u.GetURL()
        Return ws.GetImageNotes(sampleId)
    End Function

    ''' <summary>
    ''' Sends the bytes to the server for the given id and returns the service's Boolean.
    ''' </summary>
    Public Function UpdateRemoteImageNotes(ByVal sampleId As Integer, ByVal imageNotes() As Byte) As Boolean
        Dim ws As New Server.MB_WS
        Dim u As New Util()
        ws.Url = u.GetURL()
        Return ws.UpdateImageNotes(sampleId, imageNotes)
    End Function

    ''' <summary>
    ''' Each row is reloaded through the id constructor, so every sample costs two more queries.
    ''' Returns an empty list when the source has no samples.
    ''' </summary>
    Public Function GetSampleListByLocation(ByVal waterSourceId As Integer) As ArrayList
        Dim query As String
        Dim ds As DataSet
        Dim dr As DataRow
        Dim util As New Util()
        Dim sampleList As New ArrayList
        query = "SELECT * FROM Sample where WaterSourceId=" & waterSourceId
        ds = SqlHelper.ExecuteDataset(util.GetStrConn, CommandType.Text, query)
        If ds.Tables(0).Rows.Count = 0 Then
            Return sampleList
        Else
            For Each dr In ds.Tables(0).Rows
                ' dr("Id") is an Object, converted implicitly to the Integer the constructor
                ' takes.
                Dim s As New Sample(dr("Id"))
                sampleList.Add(s)
            Next
            Return sampleList
        End If
    End Function

    ''' <summary>
    ''' Returns True when at least one row was renumbered. Any exception is passed on to the caller.
    ''' </summary>
    Public Function ChangeSampleId(ByVal oldId As Integer, ByVal newId As Integer)
        Dim ds As DataSet
        Dim dr As DataRow
        Try
            Dim util As New Util()
            Dim query As String = "Update Sample SET Id=" & newId & " WHERE Id=" & oldId
            Dim ret As Integer = SqlHelper.ExecuteNonQuery(util.GetStrConn(), CommandType.Text, query)
            Return ret > 0
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Deletes the row matching this instance's mid, which must be set first. Returns True when a
    ''' row was removed.
    ''' </summary>
    Public Function Delete() As Boolean
        Dim ds As DataSet
        Dim dr As DataRow
        Try
            Dim util As New Util()
            Dim query As String = "Delete FROM Sample WHERE Id=" & mid
            Dim ret As Integer = SqlHelper.ExecuteNonQuery(util.GetStrConn(), CommandType.Text, query)
            Return ret > 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Arguments are bound by position, so their order must match the procedure's parameter list.
    ''' Returns True whenever the call completes without an exception.
    ''' </summary>
    Public Function Update() As Boolean
        Dim util As New Util()
        Dim ret As Integer = SqlHelper.ExecuteScalar(util.GetStrConn(), "sp_UpdateSample", mid, mWaterSourceId, mSampleDate, mTemperature, mpH, mAmmonia, mNitrate, _
                                                    mNitrite, mNotes, mImageNotes)
        Return True
    End Function

    ''' <summary>
    ''' Sends mid as well, so Id must be set first, for example from GetTempId.
    ''' </summary>
    Public Function Insert() As Boolean
        Dim util As New Util()
        Dim ret As Integer = SqlHelper.ExecuteScalar(util.GetStrConn(), "sp_AddSample", mid, mWaterSourceId, mSampleDate, mTemperature, mpH, mAmmonia, mNitrate, _
            mNitrite, mNotes, mImageNotes)

        Return True
    End Function

    ''' <summary>
    ''' Returns one below the smallest id, but never zero or above. MIN(Id)=-3 gives -4; MIN(Id)=5
    ''' gives 4, which is replaced by -1; an empty table gives NULL and also -1.
    ''' </summary>
    Public Function GetTempId() As Integer
        Dim ds As DataSet
        Dim dr As DataRow
        Dim util As New Util()
        Dim ret As Integer
        Dim query As String = "SELECT MIN(Id) as TempId from Sample"
        ds = SqlHelper.ExecuteDataset(util.GetStrConn, CommandType.Text, query)
        dr = ds.Tables(0).Rows(0)
        If dr("TempId") Is System.DBNull.Value Then
            ret = -1
        Else
            ret = dr("TempId") - 1
            If ret >= 0 Then
                ret = -1
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Has no declared return type, so it returns Object holding an ArrayList. Each sample with a
    ''' negative id is fully loaded, water source name included.
    ''' </summary>
    Public Function GetNewSamples()
        Dim sampleList As New ArrayList
        Dim ds As DataSet
        Dim dr As DataRow
        Dim util As New Util()
        Dim query As String = "SELECT Id FROM Sample WHERE Id<0"
        ds = SqlHelper.ExecuteDataset(util.GetStrConn, CommandType.Text, query)
        For Each dr In ds.Tables(0).Rows
            sampleList.Add(New Sample(dr("Id")))
        Next
        Return sampleList
    End Function
End Class
End Namespace
