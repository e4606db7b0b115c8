' Holds one water-quality sample and moves it between memory and the Sample table. The id
' constructor fills the fields from a SELECT, then runs a second query for the linked water
' source's name. The list and report functions query for matching rows and build each result
' through that same constructor. Save picks sp_UpdateSample or sp_AddSample by whether the id is
' positive, and Insert stores the returned id so that a later Save updates instead of inserting
' again.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports GaldaVex.DataAccessObjects

Namespace BusinessObjects
Public Class Sample
    Private mid As Integer
    Private mWaterSourceId As Integer
    ''' <summary>
    ''' The date is held as a String, so the column value is converted implicitly when loaded and
    ''' passed as text when saved.
    ''' </summary>
    Private mSampleDate As String
    Private mTemperature As Decimal
    Private mpH As Decimal
    Private mAmmonia As Decimal
    Private mNitrate As Decimal
    Private mnitrite As Decimal
    Private mNotes As String
    Private mImageNotes As Byte()
    ''' <summary>
    ''' Set only by the id constructor's lookup in WaterSource. It stays Nothing for new objects or
    ''' when no source matches, and neither save procedure receives it.
    ''' </summary>
    Private mWaterSourceName As String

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

    Public Property Temperature() As Decimal
        Get
            Return mTemperature
        End Get
        Set(ByVal Value As Decimal)
            mTemperature = Value
        End Set
    End Property

    Public Property pH() As Decimal
        Get
            Return mpH
        End Get
        Set(ByVal Value As Decimal)
            mpH = Value
        End Set
    End Property

    Public Property Ammonia() As Decimal
        Get
            Return mAmmonia
        End Get
        Set(ByVal Value As Decimal)
            mAmmonia = Value
        End Set
    End Property

    Public Property Nitrate() As Decimal
        Get
            Return mNitrate
        End Get
        Set(ByVal Value As Decimal)
            mNitrate = Value
        End Set
    End Property

    Public Property Nitrite() As Decimal
        Get
            Return mnitrite
        End Get
        Set(ByVal Value As Decimal)
            mnitrite = Value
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

    Public ReadOnly Property WaterSourceName() As String
        Get
            Return mWaterSourceName
        End Get
    End Property

    ''' <summary>
    ''' Every field keeps its default, so Id is 0 and the first Save inserts.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the sample with this id. The id is kept even when no row matches, so the object can
    ''' still be passed to Update or Delete with that id.
    ''' </summary>
    Public Sub New(ByVal sampleId As Integer)
        mid = sampleId
        'get data from database
        Dim SQLCommand As String
        SQLCommand = "SELECT * FROM Sample WHERE Id=" & mid

        Dim ds As Data.DataSet
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
        Dim dr As Data.DataRow
        If ds.Tables(0).Rows.Count = 0 Then
            ' With no matching row, only Id is set: the other fields keep their defaults and the
            ' water source name lookup is skipped.
            Exit Sub
        Else
            dr = ds.Tables(0).Rows(0)
        End If

        ' Each column is copied only when it is not DBNull, so a null leaves the field at its type
        ' default (0 for numbers, Nothing for strings and the image bytes).
        If Not dr.Item("WaterSourceId") Is DBNull.Value Then
            mWaterSourceId = dr.Item("WaterSourceId")
        End If

        If Not dr.Item("SampleDate") Is DBNull.Value Then
            mSampleDate = dr.Item("SampleDate")
        End If

        If Not dr.Item("Temperature") Is DBNull.Value Then
            mTemperature = dr.Item("Temperature")
        End If
        If Not dr.Item("pH") Is DBNull.Value Then
            mpH = dr.Item("pH")
        End If
        If Not dr.Item("Ammonia") Is DBNull.Value Then
            mAmmonia = dr.Item("Ammonia")
        End If
        If Not dr.Item("Nitrate") Is DBNull.Value Then
            mNitrate = dr.Item("Nitrate")
        End If
        If Not dr.Item("Nitrite") Is DBNull.Value Then
            mnitrite = dr.Item("Nitrite")
        End If
        If Not dr.Item("Notes") Is DBNull.Value Then
            mNotes = dr.Item("Notes")
        End If
        If Not dr.Item("ImageNotes") Is DBNull.Value Then
            mImageNotes = dr.Item("ImageNotes")
        End If

        'get water source name
        SQLCommand = "SELECT Name FROM WaterSource WHERE Id=" & mWaterSourceId
        ' If WaterSourceId was null it is still 0 here, so the lookup searches for Id 0, and with
        ' no row the name stays Nothing.
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
        If ds.Tables(0).Rows.Count > 0 Then
            dr = ds.Tables(0).Rows(0)
            mWaterSourceName = dr.Item("Name")
        End If
    End Sub

    ''' <summary>
    ''' Uses no instance state, so it can be called on an empty Sample. Each row is rebuilt by the
    ''' id constructor, which runs two more queries per sample: 3 matching rows cost 1 + 3×2 = 7
    ''' queries.
    ''' </summary>
    Public Function GetSampleListByLocation(ByVal waterSourceId As Integer) As ArrayList
        Dim list As ArrayList = New ArrayList
        Dim SQLCommand As String
        SQLCommand = "SELECT * FROM Sample where WaterSourceId=" & waterSourceId

        Dim ds As Data.DataSet
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
        If ds.Tables(0).Rows.Count = 0 Then
            Return list
        End If

        For Each row As Data.DataRow In ds.Tables(0).Rows
            Dim obj As Sample = New Sample(row.Item("Id"))
            list.Add(obj)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Builds a one-condition filter on Sample from a column name, an operator and a value,
    ''' returning an empty list when either of the first two is rejected.
    ''' </summary>
    Public Function GetSampleReport(ByVal txtField As String, ByVal txtCompare As String, ByVal txtValue As String) As ArrayList
        Dim list As ArrayList = New ArrayList
        Dim SQLCommand As String

        'only a plain column name and a known comparison operator are accepted
        If txtField Is Nothing OrElse Not Regex.IsMatch(txtField, "^[A-Za-z_][A-Za-z0-9_]*$") Then
            Return list
        End If
        ' The operator is trimmed and upper-cased only for this check, so " like " passes as LIKE.
        If txtCompare Is Nothing OrElse Array.IndexOf(New String() {"=", "<>", "!=", "<", ">", "<=", ">=", "LIKE"}, txtCompare.Trim().ToUpper()) < 0 Then
            Return list
        End If
        ' A value wrapped in single quotes is unwrapped and doubled quotes are collapsed:
        ' "'O''Neil'" becomes O'Neil before it is bound as @Value.
        If Not txtValue Is Nothing AndAlso txtValue.Length >= 2 AndAlso txtValue.StartsWith("'") AndAlso txtValue.EndsWith("'") Then
            txtValue = txtValue.Substring(1, txtValue.Length - 2).Replace("''", "'")
        End If

        ' Field and operator go into the SQL text. The operator keeps its original casing,
        ' trimmed, while the value always travels as the @Value parameter.
        SQLCommand = "SELECT * FROM Sample where " + txtField + " " + txtCompare.Trim() + " @Value"
        Dim valueParam As SqlParameter = New SqlParameter("@Value", txtValue)

        Dim ds As Data.DataSet
        ds = SqlHelper.ExecuteDataset(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand, valueParam)
        If ds.Tables(0).Rows.Count = 0 Then
            Return list
        End If

        For Each row As Data.DataRow In ds.Tables(0).Rows
            Dim obj As Sample = New Sample(row.Item("Id"))
            list.Add(obj)
        Next

        Return list
    End Function

    ''' <summary>
    ''' An id above 0 means an existing row; 0 or negative means a new one. Exceptions from either
    ''' path are rethrown to the caller.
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
            Dim SQLCommand As String
            SQLCommand = "Delete FROM Sample WHERE Id=" & mid

            Dim ds As Data.DataSet
            Dim dr As Data.DataRow
            ' Returns True when at least one row was removed. mid is not cleared, so a second
            ' Delete on the same object returns False.
            Dim nout As Integer = SqlHelper.ExecuteNonQuery(DataConnHelper.getStrConn(), Data.CommandType.Text, SQLCommand)
            Return nout > 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function Update() As Boolean
        Dim id As Integer
        ' Values are passed positionally, id first, so their order must match sp_UpdateSample's
        ' parameters. True is returned whenever the call completes without an exception.
        id = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_UpdateSample", mid, _
            mWaterSourceId, mSampleDate, mTemperature, mpH, mAmmonia, mNitrate, mnitrite, _
            mNotes, mImageNotes)

        Return True
    End Function

    Private Function Insert() As Boolean
        Dim id As Integer
        ' Same field order as Update but without the id. The scalar result is read as the new
        ' row's id.
        id = SqlHelper.ExecuteScalar(DataConnHelper.getStrConn(), "sp_AddSample", _
            mWaterSourceId, mSampleDate, mTemperature, mpH, mAmmonia, mNitrate, mnitrite, _
            mNotes, mImageNotes)

        ' A positive id is kept in mid, so the next Save on this object goes to Update.
        If id > 0 Then
            mid = id
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
