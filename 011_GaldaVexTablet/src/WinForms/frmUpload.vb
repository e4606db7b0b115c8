' Lists the locally added or edited samples, and on confirmation sends each one to the server as
' XML. It then re-downloads every water source with its samples and images, and rebuilds the local
' database from that data. Upload and the follow-up download share the fields s and arrSamples,
' which are reused as loop and parse state. Both exit paths open a new frmTasks with this form as
' its caller, and that form hides this one when it loads.
Imports GaldaVex.Tablet.BusinessObjects
Imports System.Xml

Namespace WinForms
Public Class frmUpload
Inherits frmTemplate

    ''' <summary>
    ''' The form that opened this one, hidden in frmUpload_Load; set only by the one-argument
    ''' constructor.
    ''' </summary>
    Private firstForm As Form

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Constructor requiring user to specify what the calling form is.
    ''' Typically the calling form is the Tasks form.
    ''' </summary>
    ''' <param name="firstForm"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal firstForm As Form)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        Me.firstForm = firstForm
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Current sample. It is reused as the upload loop variable and later as the sample being built
    ''' while parsing server XML.
    ''' </summary>
    Private s As Sample
    ''' <summary>
    ''' Holds the pending samples bound to the list box, then the samples of the water source being
    ''' parsed.
    ''' </summary>
    Private arrSamples As ArrayList

    Private Sub frmUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'pull samples that were edited/added locally and have not yet been uploaded to server
        s = New Sample
        ' Only samples not yet uploaded are returned, so the list shows exactly what cmdUpload
        ' will send.
        arrSamples = s.GetNewSamples()
        Me.lstNewSamples.DataSource = arrSamples
        ' The bound objects must expose Id and DisplayName properties, or the binding fails.
        Me.lstNewSamples.ValueMember = "Id"
        Me.lstNewSamples.DisplayMember = "DisplayName"

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Hide the caller only after the list is filled, so one form stays visible while loading.
        firstForm.Hide()
    End Sub

    ''' <summary>
    ''' Uploads changes to the server (PRE Edits)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click
        Dim xnReturnNode As XmlNode
        Dim xnSampleNode As XmlNode
        Dim xaSampleNode As XmlAttribute
        Dim xmlDocLocal As New XmlDocument
        Dim xmlString As String


        ' Cancelling here leaves both the server and local data untouched.
        If MsgBox("Are you sure you want to upload this data?", MsgBoxStyle.OKCancel, Nothing) = MsgBoxResult.Cancel Then Exit Sub


        ' Create an instance of ws so that when 
        ' calls to WebService methods are made,
        ' changes to data will not override existing data
        Dim waterSrc As New WaterSource

        ' The For Each uses the form field s as its variable, so after the loop s still refers to
        ' the last uploaded sample.
        For Each s In arrSamples
            ' Samples.xml is reloaded on every pass, so each request holds the file's content plus
            ' only this one appended Sample node.
            xmlDocLocal = New XmlDocument
            Dim xmlFile As String
            xmlFile = Application.StartupPath & "\Samples.xml"
            xmlDocLocal.Load(xmlFile)

            Dim xnSamples As XmlNode = xmlDocLocal.DocumentElement
            Dim xnNewSamples As XmlNode
            xnNewSamples = xmlDocLocal.CreateElement("Sample")

            ' The local Id goes out as an attribute; the server's reply supplies the permanent id.
            xaSampleNode = xmlDocLocal.CreateAttribute("Id")
            xaSampleNode.Value = s.Id
            xnNewSamples.Attributes.Append(xaSampleNode)

            xnNewSamples = xnSamples.AppendChild(xnNewSamples)

            ' Add each element to New Sample node
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "WaterSourceId", s.WaterSourceId)
            ' Values are written as text; AddElement converts each one through its String
            ' parameter.
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "SampleDate", s.SampleDate)
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "Temperature", s.Temperature)
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "pH", s.pH)
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "Ammonia", s.Ammonia)
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "Nitrate", s.Nitrate)
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "Nitrite", s.Nitrite)
            AddElement(xmlDocLocal, xnNewSamples, xnReturnNode, "Notes", s.Notes)

            ' Persist new sample information
            xmlString = xmlDocLocal.InnerXml

            ' Example: a local sample with Id 5 that the server stores as 42 gets s.Id = 42.
            ' ChangeSampleId receives (5, 42), and the image notes are then sent under 42. Keep
            ' this order so the notes go under the server id.
            Dim oldId As Integer = s.Id
            Dim newId As Integer = s.AddSampleToServer(xmlString)
            s.Id = newId
            s.ChangeSampleId(oldId, newId)
            s.UpdateRemoteImageNotes(newId, s.ImageNotes)

        Next

        ' Get any new data after successfully uploading local data
        arrSamples = s.GetNewSamples()
        ' An empty pending list means every sample was accepted. Any leftover sample sends control
        ' to the error branch, and no download happens.
        If arrSamples.Count = 0 Then
            MsgBox("Data was saved. Downloading new data...")
            xmlString = waterSrc.GetRemoteWaterSourceXML 'get the XML
            ' Clearing the resolver stops DTDs or external entities in the server reply from being
            ' fetched during LoadXml.
            xmlDocLocal.XmlResolver = Nothing
            xmlDocLocal.LoadXml(xmlString)

            Dim xmlNodRead As XmlNodeReader
            xmlNodRead = New XmlNodeReader(xmlDocLocal.DocumentElement)
            Dim arrWaterSource As New ArrayList

            ' The reader is a flat state machine. A WaterSource start tag begins a fresh water
            ' source and sample list, and a Sample start tag begins a fresh sample. The child
            ' elements that follow fill whichever object is current, so the server XML must nest
            ' samples inside their water source.
            While (xmlNodRead.Read())
                Select Case xmlNodRead.NodeType
                    Case XmlNodeType.Element
                        ' Get desired node names
                        Select Case xmlNodRead.Name
                            Case "WaterSource"
                                arrSamples = New ArrayList
                                waterSrc = New WaterSource
                                waterSrc.Id = xmlNodRead.GetAttribute("Id")
                            Case "Name"
                                waterSrc.Name = xmlNodRead.ReadString
                            Case "Location"
                                waterSrc.Location = xmlNodRead.ReadString
                            Case "Latitude"
                                waterSrc.Latitude = xmlNodRead.ReadString
                            Case "Longitude"
                                waterSrc.Longitude = xmlNodRead.ReadString
                            Case "ImageName"
                                waterSrc.ImageName = xmlNodRead.ReadString
                            Case "Sample"
                                s = New Sample
                                s.Id = xmlNodRead.GetAttribute("Id")
                                ' Image notes are fetched from the server once per sample as soon
                                ' as its Id is known.
                                s.ImageNotes = s.GetRemoteImageNotes(s.Id)
                            Case "WaterSourceId"
                                s.WaterSourceId = xmlNodRead.ReadString
                            Case "SampleDate"
                                s.SampleDate = xmlNodRead.ReadString
                            Case "Temperature"
                                s.Temperature = xmlNodRead.ReadString
                            Case "pH"
                                s.pH = xmlNodRead.ReadString
                            Case "Ammonia"
                                s.Ammonia = xmlNodRead.ReadString
                            Case "Nitrate"
                                s.Nitrate = xmlNodRead.ReadString
                            Case "Nitrite"
                                s.Nitrite = xmlNodRead.ReadString
                            Case "Notes"
                                s.Notes = xmlNodRead.ReadString
                        End Select

                    Case XmlNodeType.EndElement
                        ' Add sample data to the water source
                        Select Case xmlNodRead.Name
                            Case "Sample"
                                ' A sample is attached only at its end tag, after all its fields
                                ' have been read.
                                arrSamples.Add(s)
                            Case "WaterSource"
                                ' This closes the water source: its samples are attached, its
                                ' image file is fetched, and it is queued for insertion.
                                waterSrc.Samples = arrSamples 'add the samples to the water source
                                waterSrc.ImageFile = waterSrc.GetRemoteImageFile(waterSrc.Id)
                                arrWaterSource.Add(waterSrc)
                        End Select
                End Select
            End While

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            'need to clean the database now...
            Dim util As New GaldaVex.Tablet.BusinessObjects.Util
            ' Local data is wiped only after the whole download has been parsed. A failure during
            ' parsing therefore leaves the local database as it was.
            util.CleanDatabase()
            For Each waterSrc In arrWaterSource
                waterSrc.Insert()
            Next


            ' The two-argument constructor is not used. The shared work-local flag in frmTasks
            ' keeps whatever value it had from earlier.
            Dim fTasks As New frmTasks(Me)
            fTasks.ShowDialog()
        Else
            MsgBox("Error saving some samples")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cmdCancel.Click

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Returning goes through a new modal frmTasks, which hides this form on load.
        Dim fTasks As New frmTasks(Me)
        fTasks.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds &lt;strName&gt;strValue&lt;/strName&gt; under objParentNode. The ByRef objNewNode is
    ''' left pointing at the appended element.
    ''' </summary>
    Private Function AddElement(ByRef objXMLDoc As XmlDocument, _
         ByRef objParentNode As XmlNode, ByRef objNewNode As XmlNode, _
         ByVal strName As String, ByVal strValue As String)
        objNewNode = objXMLDoc.CreateElement(strName)
        objNewNode = objParentNode.AppendChild(objNewNode)
        objNewNode.AppendChild(objXMLDoc.CreateTextNode(strValue))
    End Function

End Class
End Namespace
