' Downloads the remote water-source list as XML when the form loads and builds WaterSource
' objects, each holding an ArrayList of Sample objects. While parsing it makes one more remote
' call per sample for its image notes and one per source for its image file. The list is then
' bound to lstSources and kept in arrWaterSources, which the save handler later writes to the
' local database after clearing it. Closing this form ends the application.
Imports System.Xml
Imports GaldaVex.Tablet.BusinessObjects

Namespace WinForms
    Partial Public Class frmDownload
        Inherits frmTemplate

#Region "Class-level Members"

        ''' <summary>
        ''' Set only by the constructor that takes a form; after a successful load this form is
        ''' hidden.
        ''' </summary>
        Private firstForm As System.Windows.Forms.Form

#End Region

#Region "Constructors"

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        Public Sub New(ByVal firstForm As System.Windows.Forms.Form)
            MyBase.New()

            ' Stored before InitializeComponent so that it is already set by the time Load runs.
            Me.firstForm = firstForm

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

#End Region

#Region "Event Handlers"

        Private Sub frmListLocations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                Dim Source As BusinessObjects.WaterSource = New BusinessObjects.WaterSource()
                Dim reader As XmlNodeReader
                Dim doc As New XmlDocument()

                Me.xmlWaterSources = Source.GetRemoteWaterSourceXML()
                doc.LoadXml(xmlWaterSources)
                ' The reader walks every node under the root in document order, reporting start
                ' and end tags separately, which the loop below relies on to open and close
                ' objects.
                reader = New XmlNodeReader(doc.DocumentElement)

                arrWaterSources = New ArrayList
                Dim arrSamples As ArrayList
                Dim currentSample As BusinessObjects.Sample

                ' Source and currentSample hold the object being filled. For <WaterSource
                ' Id="3"><Name>A</Name><Sample Id="7"><pH>7</pH></Sample></WaterSource>, the start
                ' tag makes source 3 with an empty sample list, Name sets "A", Sample makes sample
                ' 7, pH fills it, </Sample> adds it to the list, and </WaterSource> attaches the
                ' list and adds source 3.
                While reader.Read()
                    Select Case reader.NodeType
                        Case XmlNodeType.Element
                            Select Case reader.Name
                                Case "WaterSource"
                                    arrSamples = New ArrayList()
                                    Source = New BusinessObjects.WaterSource()
                                    Source.Id = CInt(reader.GetAttribute("Id"))
                                Case "Name"
                                    ' ReadString leaves the reader on this element's end tag, so
                                    ' the next Read moves past it; only the Sample and WaterSource
                                    ' end tags are acted on.
                                    Source.Name = reader.ReadString
                                Case "Location"
                                    Source.Location = reader.ReadString
                                Case "Latitude"
                                    Source.Latitude = reader.ReadString
                                Case "Longitude"
                                    Source.Longitude = reader.ReadString
                                Case "ImageName"
                                    Source.ImageName = reader.ReadString
                                Case "Sample"
                                    currentSample = New BusinessObjects.Sample
                                    currentSample.Id = CInt(reader.GetAttribute("Id"))
                                    ' The notes are fetched as soon as the Sample start tag is
                                    ' read, using only the Id attribute, before any child fields
                                    ' are parsed.
                                    currentSample.ImageNotes = currentSample.GetRemoteImageNotes(currentSample.Id)

                                Case "WaterSourceId"
                                    ' CInt throws on non-numeric text, which aborts the whole load
                                    ' through the Catch block.
                                    currentSample.WaterSourceId = CInt(reader.ReadString)
                                Case "SampleDate"
                                    currentSample.SampleDate = reader.ReadString
                                Case "Temperature"
                                    currentSample.Temperature = reader.ReadString
                                Case "pH"
                                    currentSample.pH = reader.ReadString
                                Case "Ammonia"
                                    currentSample.Ammonia = reader.ReadString
                                Case "Nitrate"
                                    currentSample.Nitrate = reader.ReadString
                                Case "Nitrite"
                                    currentSample.Nitrite = reader.ReadString
                                Case "Notes"
                                    currentSample.Notes = reader.ReadString
                            End Select
                        Case XmlNodeType.EndElement
                            If reader.Name = "Sample" Then
                                arrSamples.Add(currentSample)
                            End If
                            If reader.Name = "WaterSource" Then
                                Source.Samples = arrSamples
                                ' One remote image request per source, made after all its samples
                                ' are collected.
                                Source.ImageFile = Source.GetRemoteImageFile(Source.Id)
                                arrWaterSources.Add(Source)
                            End If
                    End Select
                End While

                lstSources.DataSource = arrWaterSources
                lstSources.DisplayMember = "Name"
                ' Name and Id are property names on WaterSource; the list shows names and exposes
                ' ids as the selected value.
                lstSources.ValueMember = "Id"

                ' Reached only on success; on failure the Catch block leaves the cursor unchanged.
                Cursor.Current = Cursors.Default
                Me.firstForm.Hide()


            Catch ex As Exception
                ' Network, XML and conversion failures all end here, and the list is left unbound.
                ' Without the whole list there is nothing to save over the local data.
                MsgBox(ex.Message)
                cmdSave.Enabled = False
            End Try
        End Sub

        Private Sub frmListLocations_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
            Application.Exit()
        End Sub

        Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
            If MsgBox("Are you sure you want to save this data?", MsgBoxStyle.OKCancel) = MsgBoxResult.Ok Then
                'Reset the local database.
                Dim dbUtil As Util
                dbUtil = New Util()
                ' The reset runs before the inserts, so afterwards the local data holds only the
                ' downloaded list.
                dbUtil.CleanDatabase()

                Dim w As WaterSource

                ' This is the list built in Load; the button is disabled if Load failed.
                For Each w In arrWaterSources
                    w.Insert()
                Next

                Dim tasks As frmTasks = New frmTasks(Me)
                ' Passes this form as the owner and shows the next form without blocking.
                tasks.Show()
            End If
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Dim tasks As frmTasks = New frmTasks(Me)
            ' Cancel opens the task form modally without writing anything.
            tasks.ShowDialog()
        End Sub

#End Region

#Region "Class-level properties"

        Private xmlWaterSources As String
        ''' <summary>
        ''' Shared by Load, which fills it, and cmdSave_Click, which inserts each entry.
        ''' </summary>
        Private arrWaterSources As ArrayList

#End Region

    End Class
End Namespace
