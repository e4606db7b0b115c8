Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Data.SqlServerCe
Imports GaldaVex.PPC.BusinessObjects

Namespace WinForms
''' <summary>
''' Downloads the remote list of water sources with their samples, shows it in a list box and, on
''' confirmation, replaces the local database with it. On load the XML string is walked node by
''' node: each WaterSource element and each Sample element starts a new object, child elements fill
''' its fields, and end tags attach finished items, building arrWaterSources. Save clears the
''' database and inserts each held water source, so it depends on a load that completed. Both
''' buttons then open a frmTasks window that is given this form.
''' </summary>
Public Class frmDownload

    ''' <summary>
    ''' The form that opened this one, hidden once the list is loaded. Only the second constructor
    ''' sets it.
    ''' </summary>
    Private firstForm As Form
    Private xmlWaterSources As String
    Private arrWaterSources As ArrayList

 
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub New(ByVal firstForm As System.Windows.Forms.Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.firstForm = firstForm
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmListLocations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

 
        Try

            Dim arrSamples As ArrayList
            Dim ws As WaterSource
            Dim smp As Sample
            Dim doc As XmlDocument
            Dim reader As XmlNodeReader


            ws = New WaterSource
            doc = New XmlDocument()
            ' With no resolver, LoadXml cannot fetch external resources, such as a DTD, named in
            ' the downloaded text.
            doc.XmlResolver = Nothing
            Me.xmlWaterSources = ws.GetRemoteWaterSourceXML()
            doc.LoadXml(Me.xmlWaterSources)

            ' The node reader visits start and end tags in document order, which the building loop
            ' below depends on.
            reader = New XmlNodeReader(doc.DocumentElement)

            Me.arrWaterSources = New ArrayList

            ' ws and smp hold the item being built, so a child such as Name or pH writes into the
            ' most recently started one. ReadString leaves the reader on the child's end tag, and
            ' the next Read moves past it.
            While (reader.Read())
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "WaterSource"
                                arrSamples = New ArrayList
                                ws = New WaterSource
                                ' A missing Id attribute gives Nothing, which converts to 0.
                                ' Non-numeric text throws and ends up in the Catch below.
                                ws.Id = CType(reader.GetAttribute("Id"), Integer)
                            Case "Name"
                                ws.Name = reader.ReadString()
                            Case "Location"
                                ws.Location = reader.ReadString()
                            Case "Latitude"
                                ws.Latitude = reader.ReadString()
                            Case "Longitude"
                                ws.Longitude = reader.ReadString()
                            Case "Sample"
                                smp = New Sample()
                                smp.Id = CType(reader.GetAttribute("Id"), Integer)
                            Case "WaterSourceId"
                                smp.WaterSourceId = CType(reader.ReadString(), Integer)
                            Case "SampleDate"
                                smp.SampleDate = reader.ReadString()
                            Case "Temperature"
                                smp.Temperature = reader.ReadString()
                            Case "pH"
                                smp.pH = reader.ReadString()
                            Case "Ammonia"
                                smp.Ammonia = reader.ReadString()
                            Case "Nitrate"
                                smp.Nitrate = reader.ReadString()
                            Case "Nitrite"
                                smp.Nitrite = reader.ReadString()
                            Case "Notes"
                                smp.Notes = reader.ReadString()
                        End Select
                    Case XmlNodeType.EndElement
                        ' A sample joins the current list only at its end tag, after all its child
                        ' values are set.
                        If reader.Name = "Sample" Then
                            arrSamples.Add(smp)
                        End If
                        ' For example, a WaterSource with two Sample children has added both to
                        ' arrSamples before this end tag assigns the list and stores the water
                        ' source.
                        If reader.Name = "WaterSource" Then
                            ws.Samples = arrSamples
                            arrWaterSources.Add(ws)
                        End If
                End Select
            End While
            'Bind data to controls
            lstSources.DataSource = arrWaterSources
            lstSources.DisplayMember = "Name"
            lstSources.ValueMember = "Id"

            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.firstForm.Hide()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Without the whole list there is nothing to save over the local data.
            cmdSave.Enabled = False
        End Try

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If (MsgBox("Are you sure you want to save this data?", MsgBoxStyle.OkCancel)) = MsgBoxResult.Ok Then
            Dim wsTmp As WaterSource
            Dim utl As Util

            'Delete all records in the database
            utl = New Util()
            ' Clearing comes first so that the inserted list replaces the local data instead of
            ' merging with it.
            utl.CleanDatabase()

            'Write Samples & Water Sources into the database.
            For Each wsTmp In arrWaterSources
                ' Each water source carries its samples in Samples when Insert is called.
                wsTmp.Insert()
            Next

            ' Shown modelessly, so this form stays open behind the task window. Cancel uses
            ' ShowDialog instead and waits until that window closes.
            Dim vFrmTasks As New frmTasks(Me)
            vFrmTasks.Show()


        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim vFrmTasks As New frmTasks(Me)
        vFrmTasks.ShowDialog()
    End Sub

    Private Sub mnuItemFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemFileExit.Click
        ' Application.Exit closes the message loops, and the End statement that follows stops the
        ' process at once.
        System.Windows.Forms.Application.Exit()
        End
    End Sub

   
End Class
End Namespace
