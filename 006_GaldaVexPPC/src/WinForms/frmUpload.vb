' Lets the user review the samples returned by Sample.GetNewSamples and send them to a server as
' XML, then rebuilds the local database from the server's water-source data. Load binds the sample
' list to the list box and hides the calling form. cmdUpload_Click appends one Sample element per
' sample to an XML file read from disk and posts its InnerXml through AddSamplesToServer. On
' success it parses GetRemoteWaterSourceXML into WaterSource objects with their Samples lists,
' cleans the local database and inserts them. Both the upload and cancel paths end by showing
' frmTasks modally.
Imports GaldaVex.PPC.BusinessObjects
Imports System.Xml

Namespace WinForms
Public Class frmUpload

    ''' <summary>
    ''' The form that opened this one. Load calls Hide on it, so the one-argument constructor must
    ''' be used whenever this form is shown.
    ''' </summary>
    Dim firstForm As Form
    ''' <summary>
    ''' Reused for three jobs: the loop variable while building XML, a fresh Sample used only to
    ''' call AddSamplesToServer, and the sample currently being parsed.
    ''' </summary>
    Dim s As Sample
    ''' <summary>
    ''' Bound to the list box in Load, then reassigned to a new list for each WaterSource met while
    ''' parsing the server reply.
    ''' </summary>
    Dim arrSamples As ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal firstForm As Form)

        MyBase.New()

        Me.firstForm = firstForm

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Private Sub frmUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        s = New Sample

        'fill list box
        arrSamples = s.GetNewSamples
        lstNewSamples.DataSource = arrSamples
        ' Id and DisplayName must be property names on Sample for the list box binding to work.
        lstNewSamples.ValueMember = "Id"
        lstNewSamples.DisplayMember = "DisplayName"

        'set cursor
        System.Windows.Forms.Cursor.Current = Cursors.Default

        firstForm.Hide()
    End Sub

    ''' <summary>
    ''' End stops the process at once after Application.Exit, so no further form code runs.
    ''' </summary>
    Private Sub mnuItemFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemFileExit.Click
        Application.Exit()
        End
    End Sub

    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click

        Dim answer As Integer = MsgBox("Are you sure you want to upload this data?", MsgBoxStyle.OKCancel)

        ' With OKCancel the only other answer is OK, so anything but Cancel goes ahead.
        If answer <> MsgBoxResult.Cancel Then
            Dim objWS As New WaterSource
            'build XML document
            Dim objXMLDoc As New Xml.XmlDocument
            Dim objXMLParent As System.XML.XMLNode
            Dim objXMLEach As System.XML.XMLNode
            Dim objXMLNode As System.Xml.XmlNode
            Dim objAttribute As System.XML.XmlAttribute
            Dim strPath As String = "\Program Files\MB_PPC\Samples.xml"
            Dim strXML As String
            Dim arrWaterSources As ArrayList

            ' The file must already exist with a root element. New samples go under that root, so
            ' anything already in the file is sent as well.
            objXMLDoc.Load(strPath)
            objXMLParent = objXMLDoc.DocumentElement

            For Each s In arrSamples
                objXMLEach = objXMLDoc.CreateElement("Sample")
                objAttribute = objXMLDoc.CreateAttribute("Id")
                objAttribute.Value = CStr(s.Id)
                objXMLEach.Attributes.Append(objAttribute)
                ' AppendChild returns the node now in the tree, and the field elements are added
                ' under that returned node.
                objXMLEach = objXMLParent.AppendChild(objXMLEach)

                ' objXMLNode is only scratch space here, because AddElement overwrites it on every
                ' call.
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "WaterSourceId", CStr(s.WaterSourceId))
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "SampleDate", s.SampleDate)
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "Temperature", s.Temperature)
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "pH", s.pH)
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "Ammonia", s.Ammonia)
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "Nitrate", s.Nitrate)
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "Nitrite", s.Nitrite)
                AddElement(objXMLDoc, objXMLEach, objXMLNode, "Notes", s.Notes)
            Next

            ' InnerXml covers the whole document, including the root and any earlier contents of
            ' the file.
            strXML = objXMLDoc.InnerXml

            s = New Sample

            If s.AddSamplesToServer(strXML) = True Then
                MsgBox("Data was saved. Downloading new data...")

                'get all water sources that have been added with samples
                'and add them to the local database
                'get water source XML
                strXML = objWS.GetRemoteWaterSourceXML

                ' LoadXml replaces the upload document, so the same XmlDocument now holds the
                ' server reply.
                objXMLDoc.LoadXml(strXML)
                Dim objXMLReader As System.Xml.XmlNodeReader = New XmlNodeReader(objXMLDoc.DocumentElement)
                arrWaterSources = New ArrayList
                ' Start tags create objects or fill their properties, and end tags attach them.
                ' For example, a WaterSource with Id 3 holding two Sample elements gets a new
                ' arrSamples at its start tag. Each Sample end tag adds s to that list, and the
                ' WaterSource end tag sets the two-item list as objWS.Samples and adds objWS to
                ' arrWaterSources. Field elements therefore have to follow their parent's start
                ' tag.
                Do While objXMLReader.Read
                    Select Case objXMLReader.NodeType
                        Case System.XML.XmlNodeType.Element
                            Select Case objXMLReader.Name

                                'water source
                                Case "WaterSource"
                                    arrSamples = New ArrayList
                                    objWS = New WaterSource
                                    objWS.Id = CInt(objXMLReader.GetAttribute("Id"))
                                Case "Name"
                                    objWS.Name = objXMLReader.ReadString
                                Case "Location"
                                    objWS.Location = objXMLReader.ReadString
                                Case "Latitude"
                                    objWS.Latitude = objXMLReader.ReadString
                                Case "Longitude"
                                    objWS.Longitude = objXMLReader.ReadString
                                    'sample
                                Case "Sample"
                                    s = New Sample
                                    s.Id = CInt(objXMLReader.GetAttribute("Id"))
                                Case "WaterSourceId"
                                    s.WaterSourceId = CInt(objXMLReader.ReadString)
                                Case "SampleDate"
                                    s.SampleDate = objXMLReader.ReadString
                                Case "Temperature"
                                    s.Temperature = objXMLReader.ReadString
                                Case "pH"
                                    s.pH = objXMLReader.ReadString
                                Case "Ammonia"
                                    s.Ammonia = objXMLReader.ReadString
                                Case "Nitrate"
                                    s.Nitrate = objXMLReader.ReadString
                                Case "Nitrite"
                                    s.Nitrite = objXMLReader.ReadString
                                Case "Notes"
                                    s.Notes = objXMLReader.ReadString
                            End Select
                        Case System.XML.XmlNodeType.EndElement
                            If objXMLReader.Name = "Sample" Then
                                'add water sample to collection
                                arrSamples.Add(s)
                            End If
                            'add water source to collection
                            If objXMLReader.Name = "WaterSource" Then
                                objWS.Samples = arrSamples
                                arrWaterSources.Add(objWS)
                            End If
                    End Select
                Loop

                'set cursor
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                'need to clean local DB before adding new data
                Dim objUtil As New Util

                ' Runs only after the whole reply has been parsed, so an exception while parsing
                ' leaves the local data as it was.
                objUtil.CleanDatabase()

                'add to database
                Dim wsItem As WaterSource
                For Each wsItem In arrWaterSources
                    ' Each water source is inserted in the order it appeared in the server XML.
                    wsItem.Insert()
                Next

                'go to Tasks screen
                Dim objTasks As New frmTasks(Me)
                ' ShowDialog blocks this handler until frmTasks closes, and frmTasks hides this
                ' form in its Load.
                objTasks.ShowDialog()
            Else
                ' Nothing local is cleaned or changed on this path, and the user stays on this
                ' form.
                MsgBox("Error saving data")
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        'set cursor
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'go to Tasks screen
        Dim objTasks As New frmTasks(Me)
        ' Leaves without uploading and goes back to the task screen.
        objTasks.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates an element named strName with one text child strValue and appends it to
    ''' objParentNode. objNewNode comes back holding the appended element, and callers ignore the
    ''' function's return value.
    ''' </summary>
    Private Function AddElement(ByRef objXMLDoc As Xml.XmlDocument, _
            ByRef objParentNode As Xml.XmlNode, _
            ByRef objNewNode As Xml.XmlNode, _
            ByVal strName As String, ByVal strValue As String)

        objNewNode = objXMLDoc.CreateElement(strName)
        objNewNode = objParentNode.AppendChild(objNewNode)
        objNewNode.AppendChild(objXMLDoc.CreateTextNode(strValue))
    End Function
End Class
End Namespace
