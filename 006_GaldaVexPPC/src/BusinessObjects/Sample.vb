Imports System.Data.SqlServerCe
Imports GaldaVex.PPC.DataAccessObjects

Namespace BusinessObjects
Public Class Sample

    Private mid As Integer
    Private mWaterSourceId As Integer
    ''' <summary>
    ''' Has no default, so a sample whose date was never set reaches ExecuteWithParameters as
    ''' Nothing and is stored as an empty string.
    ''' </summary>
    Private mSampleDate As String
    ''' <summary>
    ''' Readings are kept as strings. A new Sample inserted without setting them stores "0", and the
    ''' loading constructor keeps these defaults when a column is null.
    ''' </summary>
    Private mTemperature As String = "0"
    Private mpH As String = "0"
    Private mAmmonia As String = "0"
    Private mNitrate As String = "0"
    Private mNitrite As String = "0"
    Private mNotes As String = ""
    ''' <summary>
    ''' Filled only by the loading constructor from the WaterSource table. It stays "" when the
    ''' sample row or its source row is missing.
    ''' </summary>
    Private mWaterSourceName As Object = ""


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


    Public ReadOnly Property WaterSourceName() As Object
        Get
            Return mWaterSourceName
        End Get
    End Property

    ''' <summary>
    ''' Joins the source name and the date, so a source named Pond with date text D gives "Pond -
    ''' D". The &amp; operator treats a Nothing date as empty, so an unloaded sample shows " - ".
    ''' </summary>
    Public ReadOnly Property DisplayName() As Object
        Get
            Return mWaterSourceName & " - " & mSampleDate
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its declared default, for samples filled in by code before Insert.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Loads one sample, then runs a second query for its source's name. A missing sample row
    ''' returns early with only Id set.
    ''' </summary>
    Sub New(ByVal sampleId As Integer)
        Dim ds As DataSet
        Dim row As DataRow
        Dim u As New Util()
        Dim strSQL As String

        mid = sampleId
        strSQL = "SELECT * FROM Sample WHERE Id=" & mid


        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        'check if there are any rows
        If ds.Tables(0).Rows.Count = 0 Then
            Return
        Else
            row = ds.Tables(0).Rows(0)
            If row.Item("WaterSourceId") IsNot DBNull.Value Then mWaterSourceId = row.Item("WaterSourceId")
            If row.Item("SampleDate") IsNot DBNull.Value Then mSampleDate = row.Item("SampleDate")
            If row.Item("Temperature") IsNot DBNull.Value Then mTemperature = row.Item("Temperature")
            ' pH, Ammonia and Nitrite are formatted to one decimal, so a stored 7.26 reads back as
            ' "7.3" and 7 as "7.0". Temperature and Nitrate are taken as stored.
            If row.Item("pH") IsNot DBNull.Value Then mpH = Format(row.Item("pH"), "0.0")
            If row.Item("Ammonia") IsNot DBNull.Value Then mAmmonia = Format(row.Item("Ammonia"), "0.0")
            If row.Item("Nitrate") IsNot DBNull.Value Then mNitrate = row.Item("Nitrate")
            If row.Item("Nitrite") IsNot DBNull.Value Then mNitrite = Format(row.Item("Nitrite"), "0.0")
            If row.Item("Notes") IsNot DBNull.Value Then mNotes = row.Item("Notes")

            ' Runs only when the sample row was found, and uses the WaterSourceId just read from
            ' it.
            strSQL = "SELECT Name from WaterSource where Id=" & mWaterSourceId
            ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)
            If ds.Tables(0).Rows.Count = 0 Then
                Return
            Else
                row = ds.Tables(0).Rows(0)
                If row.Item("Name") IsNot DBNull.Value Then mWaterSourceName = row.Item("Name")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sends samples that the caller has already turned into XML to the web service at the URL from
    ''' config.xml, and returns the service's answer.
    ''' </summary>
    Public Function AddSamplesToServer(ByVal sampleXML As String) As Boolean
        Dim ws As New Server.MB_WS
        Dim u As New Util()
        ws.Url = u.GetURL()
        Return ws.AddAllSamples(sampleXML)
    End Function

    ''' <summary>
    ''' Builds each Sample through the loading constructor, so n matching rows cost one list query
    ''' plus two queries per sample. No rows gives an empty list, never Nothing.
    ''' </summary>
    Public Function GetSampleListByLocation(ByVal waterSourceId As Integer) As ArrayList
        Dim u As New Util()
        Dim sampleList As New ArrayList()
        Dim mySample As Sample
        Dim ds As DataSet
        Dim row As DataRow
        Dim strSQL As String = "SELECT * FROM Sample where WaterSourceId=" & waterSourceId

        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            Return sampleList
        Else
            For Each row In ds.Tables(0).Rows
                mySample = New Sample(row.Item("Id"))
                sampleList.Add(mySample)
            Next
        End If

        Return sampleList
    End Function

    ''' <summary>
    ''' Removes this sample's row by Id and returns whether ExecuteCommand's result compares greater
    ''' than zero.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            Dim u As New Util
            Dim strSQL As String = "Delete FROM Sample WHERE Id=" & mid
            Return 0 < SqlCEHelper.ExecuteCommand(u.GetStrConn, strSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the date, readings and notes of the row with this Id; WaterSourceId is not in the
    ''' statement and stays unchanged. It returns True once the statement has run, and a failure
    ''' surfaces as an exception from ExecuteWithParameters.
    ''' </summary>
    Public Function Update() As Boolean
        Dim ret As Integer
        Dim u As New Util()
        Dim strSQL As String
        strSQL = "UPDATE SAMPLE SET " _
                & "SampleDate=?, " _
                & "Temperature=?, " _
                & "ph=?, " _
                & "Ammonia=?, " _
                & "Nitrate=?, " _
                & "Nitrite=?, " _
                & "Notes=? " _
                & "WHERE Id=?"

        ' Values are matched to the ? placeholders by position, so this array must follow the SET
        ' order above with the Id last.
        ExecuteWithParameters(u.GetStrConn, strSQL, New Object() {mSampleDate, mTemperature, mpH, mAmmonia, mNitrate, mNitrite, mNotes, mid})
        Return True
    End Function

    ''' <summary>
    ''' Binds the values in array order as parameters named p0, p1 and so on, and returns the number
    ''' of rows the statement affected.
    ''' </summary>
    Private Function ExecuteWithParameters(ByVal strConn As String, ByVal strSQL As String, ByVal values() As Object) As Integer
        Dim ceConn As New SqlCeConnection(strConn)
        Dim cmd As New SqlCeCommand(strSQL, ceConn)
        Dim i As Integer
        For i = 0 To values.Length - 1
            Dim value As Object = values(i)
            ' Turns a Nothing value into an empty string so that every placeholder gets a value.
            If value Is Nothing Then value = String.Empty
            cmd.Parameters.Add(New SqlCeParameter("p" & i, value))
        Next
        Try
            ceConn.Open()
            Return cmd.ExecuteNonQuery()
        Catch e As SqlCeException
            ' Rethrows only the first engine error's message as a plain Exception; the Finally
            ' block still closes the connection.
            Throw New Exception(e.Errors(0).Message)
        Finally
            ceConn.Close()
        End Try
    End Function

    Public Function Insert() As Boolean
        Dim ret As Integer
        Dim u As New Util()
        Dim strSQL As String
        ' The Id is supplied explicitly, so the caller sets it first, for example from GetTempId
        ' for a sample made on the device.
        strSQL = "INSERT INTO Sample (Id, WaterSourceId, SampleDate, Temperature, pH, Ammonia, Nitrate, Nitrite, Notes) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
        ' The array order matches the INSERT column list, with Id first.
        ExecuteWithParameters(u.GetStrConn, strSQL, New Object() {mid, mWaterSourceId, mSampleDate, mTemperature, mpH, mAmmonia, mNitrate, mNitrite, mNotes})
        Return True
    End Function

    ''' <summary>
    ''' Returns the next free negative Id, one below the smallest Id but never above -1. With
    ''' MIN(Id)=5 the result is 4, which is not negative, so -1 is used. With MIN(Id)=-3 the result
    ''' is -4. An empty table gives a null MIN and so -1.
    ''' </summary>
    Public Function GetTempId() As Integer
        Dim ds As DataSet
        Dim row As DataRow
        Dim u As New Util()
        Dim strSQL As String
        Dim tempId As Integer
        strSQL = "SELECT MIN(Id) as TempId from Sample"

        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        'get the first record in the dataset
        row = ds.Tables(0).Rows(0)
        ' An aggregate query without GROUP BY returns one row even for an empty table, so Rows(0)
        ' exists and only its value can be null.
        If row.Item("TempId") Is DBNull.Value Then
            tempId = -1
        Else
            tempId = (row.Item("TempId") - 1)
            If tempId >= 0 Then tempId = -1
        End If

        Return tempId
    End Function

    ''' <summary>
    ''' Loads every sample with a negative Id, the same rows Util.CheckForChanges counts, through
    ''' the loading constructor. It returns an empty list when there are none.
    ''' </summary>
    Public Function GetNewSamples()
        Dim sampleList As New ArrayList()
        Dim ds As DataSet
        Dim row As DataRow
        Dim strSQL As String
        Dim u As New Util()
        strSQL = "SELECT Id FROM Sample WHERE Id<0"
        ds = SqlCEHelper.ExecuteDataset(u.GetStrConn, strSQL)

        For Each row In ds.Tables(0).Rows
            sampleList.Add(New Sample(row.Item("Id")))
        Next

        Return sampleList
    End Function

End Class
End Namespace
