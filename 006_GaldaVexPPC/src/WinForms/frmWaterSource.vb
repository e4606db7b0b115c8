' Shows the local water sources in a combo box and, for the chosen one, its location, coordinates
' and sample dates, from which sample forms can be opened. Load fills the combo from
' WaterSource.GetWaterSourceList, selects the id passed to the constructor or else the first
' entry, then calls BindFields. BindFields loads a WaterSource for the selected id and binds its
' Samples to the list; it runs again on every combo selection change. blnOKToBind stays False
' while load sets the data source and selection, so the change events this raises do not bind
' early. Load also hides the form passed in as firstForm.
Imports GaldaVex.PPC.BusinessObjects

Namespace WinForms
    Public Class frmWaterSource

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

#Region " Declarations "
        ''' <summary>
        ''' Load calls Hide on this form.
        ''' </summary>
        Dim firstForm As Form
        Dim blnOKToBind As Boolean
        ''' <summary>
        ''' Zero means no preselection, so Load falls back to the first entry.
        ''' </summary>
        Dim currentWaterSourceId As Integer = 0
#End Region

        Public Sub New(ByVal firstForm As Form)
            MyBase.New()
            Me.firstForm = firstForm
            InitializeComponent()
        End Sub

        Public Sub New(ByVal firstForm As Form, ByVal wsId As Integer)
            MyBase.New()
            Me.firstForm = firstForm
            currentWaterSourceId = wsId
            InitializeComponent()
        End Sub

        Private Sub frmWaterSource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            With Me
                Dim ws As WaterSource = New WaterSource
                Dim wsList As ArrayList

                ' The combo raises SelectedIndexChanged while DataSource and the selection are
                ' being set, and BindFields returns at once until this becomes True.
                blnOKToBind = False

                wsList = ws.GetWaterSourceList()

                If wsList.Count > 0 Then
                    cboWaterSources.DataSource = wsList
                    cboWaterSources.ValueMember = "Id"
                    cboWaterSources.DisplayMember = "Name"

                    ' For example, an id of 7 selects the entry whose Id is 7, because ValueMember
                    ' was set to "Id" just above.
                    If currentWaterSourceId > 0 Then
                        cboWaterSources.SelectedValue = currentWaterSourceId
                    Else
                        cboWaterSources.SelectedIndex = 0
                    End If

                    blnOKToBind = True

                    ' The explicit call is needed because the change events raised earlier during
                    ' load were ignored.
                    .BindFields()
                Else
                    ' With an empty list nothing is bound, and the error label takes the combo's
                    ' place.
                    cboWaterSources.Visible = False
                    lblError.Visible = True
                    lblError.Text = "There are no local water sources"
                End If
            End With

            Cursor.Current = Cursors.Default
            Me.firstForm.Hide()
        End Sub

        Private Sub BindFields()
            Dim wsList As ArrayList
            Dim wsId As Integer

            If Not blnOKToBind Then
                Exit Sub
            End If

            ' SelectedValue holds the Id property of the selected item, because of the ValueMember
            ' set in Load.
            wsId = CInt(cboWaterSources.SelectedValue)

            With New WaterSource(wsId)
                lblLocation.Text = "Location: " & .Location
                lblLat.Text = "Lat: " & .Latitude
                lblLong.Text = "Long: " & .Longitude

                wsList = .Samples
                ' When Samples is Nothing, the list keeps whatever it was bound to before.
                If Not wsList Is Nothing Then
                    lstSamples.DataSource = wsList
                    lstSamples.DisplayMember = "SampleDate"
                    lstSamples.ValueMember = "Id"
                End If
            End With
        End Sub

        Private Sub cboWaterSources_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWaterSources.SelectedIndexChanged
            BindFields()
        End Sub

        Private Sub mnuItemFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemFileExit.Click
            ' End stops the process at once after Application.Exit, so no further code runs.
            Application.Exit()
            End
        End Sub

        Private Sub cmdViewDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim waterSourceId As Integer
            Dim sampleId As Integer
            Dim frm As Form

            Cursor.Current = Cursors.WaitCursor

            waterSourceId = CInt(cboWaterSources.SelectedValue)
            sampleId = CInt(lstSamples.SelectedValue)

            frm = New frmSampleDetails(Me, waterSourceId, sampleId)
            frm.Show()

        End Sub

        Private Sub cmdAddSample_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddSample.Click
            Dim waterSourceId As Integer
            Dim sampleId As Integer
            Dim frm As Form

            'fire off the sample screen to add sample for watersource
            Cursor.Current = Cursors.WaitCursor

            waterSourceId = CInt(cboWaterSources.SelectedValue)
            sampleId = 0
            frm = New frmSampleDetails(Me, waterSourceId, sampleId)
            frm.Show()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Dim frm As frmTasks
            frm = New frmTasks(Me)

            ' ShowDialog blocks here until frmTasks closes, while this form stays open beneath it.
            frm.ShowDialog()
        End Sub

        Private Sub cmdViewDetails_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewDetails.Click
            Dim waterSourceId As Integer
            Dim sampleId As Integer
            Dim frm As Form

            ' With no sample chosen there are no details to show; a sample id of 0 would add one.
            If lstSamples.SelectedValue Is Nothing Then Exit Sub
            Cursor.Current = Cursors.WaitCursor

            ' Both ids are read from the current selections and passed to frmSampleDetails
            ' together with this form.
            waterSourceId = CInt(cboWaterSources.SelectedValue)
            sampleId = CInt(lstSamples.SelectedValue)

            frm = New frmSampleDetails(Me, waterSourceId, sampleId)
            frm.Show()

        End Sub
    End Class
End Namespace
