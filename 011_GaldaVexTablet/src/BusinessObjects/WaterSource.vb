' Holds one water source with its image bytes and its samples. It can be loaded from the local
' WaterSource and Sample tables or filled from the remote service. The Id constructor reads the
' row and builds a Sample for each matching sample row, and GetWaterSourceList repeats that for
' every row. Insert writes the record through sp_AddWaterSource and then inserts each held sample,
' so Samples must be set first.
Imports GaldaVex.Tablet.DataAccessObjects
Namespace BusinessObjects
Public Class WaterSource
	Private mId As Integer = 0
	Private mName As String = String.Empty
	Private mLocation As String = String.Empty
	Private mLatitude As String = String.Empty
	Private mLongitude As String = String.Empty
	Private mImageFile() As Byte
	Private mImageName As String
	''' <summary>
	''' Stays Nothing unless the Id constructor finds a row or the property is set.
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
		Set(ByVal Value() As Byte)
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

	'empty constructor
	Public Sub New()
	End Sub

	''' <summary>
	''' When no row matches, every field except mId keeps its default and mSamples stays Nothing.
	''' </summary>
	Public Sub New(ByVal id As Integer)
		Dim ds As DataSet
		Dim dr As DataRow
		Dim objUtil As Util = New Util
		Dim strSql As String
		mId = id

		strSql = "SELECT * FROM WaterSource WHERE Id=" & mId
		ds = SqlHelper.ExecuteDataset(objUtil.GetStrConn, CommandType.Text, strSql)

		If ds.Tables(0).Rows.Count = 0 Then
		Else
			dr = ds.Tables(0).Rows(0)
			' A NULL column leaves that field at its default: an empty string, or Nothing for the
			' image fields.
			If Not dr("Name") Is DBNull.Value Then mName = dr("Name")
			If Not dr("Location") Is DBNull.Value Then mLocation = dr("Location")
			If Not dr("Latitude") Is DBNull.Value Then mLatitude = dr("Latitude")
			If Not dr("Longitude") Is DBNull.Value Then mLongitude = dr("Longitude")
			If Not dr("ImageName") Is DBNull.Value Then mImageName = dr("ImageName")
			If Not dr("ImageFile") Is DBNull.Value Then mImageFile = dr("ImageFile")

			strSql = "select * from Sample where WaterSourceId=" & mId
			ds = SqlHelper.ExecuteDataset(objUtil.GetStrConn, CommandType.Text, strSql)
			' Once the row exists, the list is created even if it stays empty.
			mSamples = New ArrayList
			If ds.Tables(0).Rows.Count = 0 Then
			Else
				For Each dr In ds.Tables(0).Rows
					mSamples.Add(New Sample(dr("Id")))
				Next
			End If
		End If
	End Sub

	Public Function GetRemoteWaterSourceXML() As String
		Dim ws As New Server.MB_WS
		Dim objUtil As New Util
		ws.Url = objUtil.GetURL
		Return ws.GetWaterSources
	End Function

	''' <summary>
	''' The untyped argument is converted with CType, so "5" becomes 5 and non-numeric text throws.
	''' </summary>
	Public Function GetRemoteImageFile(ByVal waterSourceId) As Byte()
		Dim ws As New Server.MB_WS
		Dim objUtil As New Util
		ws.Url = objUtil.GetURL
		Return ws.GetImageFile(CType(waterSourceId, Integer))
	End Function

	''' <summary>
	''' Each row goes through the Id constructor, which adds two queries. For 3 sources that is 1 +
	''' 3 × 2 = 7 queries before any Sample loads.
	''' </summary>
	Public Function GetWaterSourceList() As ArrayList
		Dim objUtil As New Util
		Dim ds As DataSet
		Dim dr As DataRow
		Dim ws As WaterSource
		Dim al As New ArrayList
		Dim strSql As String = "SELECT * FROM WaterSource"
		ds = SqlHelper.ExecuteDataset(objUtil.GetStrConn, CommandType.Text, strSql)
		If ds.Tables(0).Rows.Count = 0 Then
			Return al
		Else
			For Each dr In ds.Tables(0).Rows
				ws = New WaterSource(dr("Id"))
				al.Add(ws)
			Next
			Return al
		End If
	End Function

	Public Function Insert() As Boolean
		Dim objUtil As New Util
		Dim id As Integer
		Try
			' Values are passed in this order. The returned id is not used afterwards.
			id = SqlHelper.ExecuteScalar(objUtil.GetStrConn, "sp_AddWaterSource", mId, mName, mLocation, mLatitude, mLongitude, mImageName, mImageFile)
			Dim sample As Sample
			' If mSamples is Nothing, this loop throws after the water source row is already
			' written. The handler below then shows the message and returns False.
			For Each sample In mSamples
				sample.Insert()
			Next
		Catch ex As Exception
			MsgBox(ex.Message)
			Return False
		End Try
		Return True
	End Function

End Class
End Namespace
