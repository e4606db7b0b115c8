' Shows local water sources in a drop-down, along with the chosen source's location, coordinates
' and sample dates. On load, the combo is filled from the WaterSource list and set to the
' preselected id or the first entry, and then the form that opened this one is hidden. Each
' selection change rebuilds a WaterSource by id through BindFields. A flag holds BindFields off
' until the combo is fully set up. The buttons open frmSampleDetails for the chosen source,
' passing either the selected sample or 0, or open frmTasks as a dialog.
Imports GaldaVex.Tablet.BusinessObjects

Namespace WinForms
Public Class frmWaterSource

    Private firstForm As Windows.Forms.Form
    ''' <summary>
    ''' Stays False while the combo's data source and selection are being assigned, so the
    ''' SelectedIndexChanged events those assignments raise return early from BindFields.
    ''' </summary>
    Private blnOKToBind As Boolean
    ''' <summary>
    ''' Zero means nothing is preselected; a positive id given to the master-list constructor is
    ''' selected on load instead of the first entry.
    ''' </summary>
    Dim currentWaterSourceId As Integer = 0

#Region "Constructors"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal firstForm As Windows.Forms.Form)
        MyBase.New()    'Do this first (don't change this please)
        'My initializations
        Me.firstForm = firstForm
        InitializeComponent()
    End Sub

    'constructor when selecting from the water source master list
    Public Sub New(ByVal firstForm As Windows.Forms.Form, ByVal wsId As Integer)
        MyBase.New()
        Me.firstForm = firstForm
        Me.currentWaterSourceId = wsId
        InitializeComponent()
    End Sub
#End Region

    Private Sub frmWaterSource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'get all water sources.
        Dim ws As New BusinessObjects.WaterSource
        Dim al As ArrayList
        blnOKToBind = False
        al = ws.GetWaterSourceList
        If al.Count > 0 Then
            cboWaterSources.DataSource = al
            cboWaterSources.ValueMember = "Id"
            cboWaterSources.DisplayMember = "Name"
            If currentWaterSourceId > 0 Then
                'bind the current water source id
                cboWaterSources.SelectedValue = currentWaterSourceId
            Else
                cboWaterSources.SelectedIndex = 0
            End If
            blnOKToBind = True
            BindFields()
        Else
            ' With no sources, the combo is hidden and the label explains why; BindFields is not
            ' called, so this code never fills the detail labels.
            cboWaterSources.Visible = False
            lblError.Visible = True
            lblError.Text = "There are no local water sources"
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        firstForm.Hide()
    End Sub

    Private Sub BindFields()
        If Not blnOKToBind Then Exit Sub
        Dim iWsId As Integer
        iWsId = cboWaterSources.SelectedValue
        Dim ws As New BusinessObjects.WaterSource(iWsId)
        lblLocation.Text = "Location: " & ws.Location
        lblLat.Text = "Lat: " & ws.Latitude
        lblLong.Text = "Long: " & ws.Longitude

        Dim samples As ArrayList
        samples = ws.Samples
        If samples.Count > 0 Then
            lstSamples.DataSource = samples
            lstSamples.DisplayMember = "SampleDate"
            lstSamples.ValueMember = "Id"
        Else
            ' Clearing the source stops the previous water source's samples from staying listed
            ' when the new one has none.
            lstSamples.DataSource = Nothing
        End If
    End Sub

    Private Sub cboWaterSources_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWaterSources.SelectedIndexChanged
        BindFields()
    End Sub

    Private Sub cmdViewDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor.Current = Cursors.WaitCursor
        Dim iWsId As Integer
        iWsId = cboWaterSources.SelectedValue
        Dim iSampleId As Integer
        iSampleId = lstSamples.SelectedValue
        Dim f As New frmSampleDetails(Me, iWsId, iSampleId)
        f.Show()
    End Sub

    Private Sub cmdAddSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddSample.Click
        Cursor.Current = Cursors.WaitCursor
        Dim iWsId As Integer
        iWsId = cboWaterSources.SelectedValue
        Dim iSampleId As Integer
        ' Zero is passed instead of the list selection, so the details form gets no existing
        ' sample id.
        iSampleId = 0
        Dim f As New frmSampleDetails(Me, iWsId, iSampleId)
        f.Show()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim frm As New frmTasks(Me)
        ' Shown modally, so this handler returns only after frmTasks closes.
        frm.ShowDialog()
    End Sub

    Private Sub cmdViewDetails_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewDetails.Click
        Cursor.Current = Cursors.WaitCursor
        Dim iWsId As Integer = cboWaterSources.SelectedValue
        Dim iSampleId As Integer = lstSamples.SelectedValue
        Dim frm As Windows.Forms.Form
        frm = New frmSampleDetails(Me, iWsId, iSampleId)
        frm.Show()
    End Sub
End Class
End Namespace
