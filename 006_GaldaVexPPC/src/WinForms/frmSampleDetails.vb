' Shows one water sample read-only when given a sample id, or collects a new sample for a water
' source and inserts it. Both Close and Save open a fresh frmWaterSource for the same source,
' passing this form as its caller, then close the form that opened this one and this form itself.
' The opener and the water source id are captured by the constructor and used in every one of
' those hand-offs. The input panel is raised while the date or temperature box has focus.
Namespace WinForms
Public Class frmSampleDetails

    Private firstForm As Form
    Private currentSampleId As Integer
    Private currentWaterSourceId As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    Public Sub New(ByVal firstForm As Form, ByVal WaterSourceId As Integer, ByVal sampleId As Integer)
        MyBase.New()

        Me.firstForm = firstForm
        Me.currentWaterSourceId = WaterSourceId
        Me.currentSampleId = sampleId

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A sample id of 0 means a new entry: the opener is hidden and every field stays editable.
    ''' </summary>
    Private Sub frmSampleDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Populate form if clicked on a list
        If (currentSampleId = 0) Then
            firstForm.Hide()
        Else
            Dim oSample As BusinessObjects.Sample
            ' Any other id loads that sample and fills the fields, then disables every input and
            ' Save, so an existing sample can only be viewed.
            oSample = New BusinessObjects.Sample(currentSampleId)

            txtSampleDate.Text = oSample.SampleDate
            txtTemperature.Text = oSample.Temperature
            lstPh.SelectedItem = oSample.pH
            lstAmmonia.SelectedItem = oSample.Ammonia
            lstNitrate.SelectedItem = oSample.Nitrate
            lstNitrite.SelectedItem = oSample.Nitrite
            txtNotes.Text = oSample.Notes

            txtSampleDate.Enabled = False
            txtTemperature.Enabled = False
            lstPh.Enabled = False
            lstAmmonia.Enabled = False
            lstNitrate.Enabled = False
            lstNitrite.Enabled = False
            txtNotes.Enabled = False
            cmdSave.Enabled = False
        End If
        ' Ends any wait cursor still showing from opening this form.
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub txtSampleDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleDate.GotFocus
        If sipMain.Enabled = False Then sipMain.Enabled = True
    End Sub
    Private Sub txtTemperature_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemperature.GotFocus
        If sipMain.Enabled = False Then sipMain.Enabled = True
    End Sub
    ''' <summary>
    ''' Only the temperature box lowers the panel, so moving from date to a list leaves it up.
    ''' </summary>
    Private Sub txtTemperature_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemperature.LostFocus
        If sipMain.Enabled Then sipMain.Enabled = False
    End Sub

    ''' <summary>
    ''' This opens a fresh screen for the same water source and passes this form as its caller,
    ''' then closes this one and the screen that opened it.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Cursor.Current = Cursors.WaitCursor
        Dim frmNext As frmWaterSource
        frmNext = New frmWaterSource(Me, currentWaterSourceId)
        frmNext.Show()
        firstForm.Close()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim oSample As BusinessObjects.Sample
        oSample = New BusinessObjects.Sample()
        ' The id is taken from GetTempId before any field is set, so the inserted record always
        ' carries it.
        oSample.Id = oSample.GetTempId()
        With oSample
            .WaterSourceId = Me.currentWaterSourceId
            .SampleDate = txtSampleDate.Text
            .Temperature = txtTemperature.Text
            .pH = CStr(lstPh.SelectedItem)
            .Ammonia = CStr(lstAmmonia.SelectedItem)
            .Nitrate = CStr(lstNitrate.SelectedItem)
            .Nitrite = CStr(lstNitrite.SelectedItem)
            .Notes = txtNotes.Text
            ' Insert runs last, after every field has been copied from the controls.
            .Insert()
        End With

        'Redisplay list form
        Cursor.Current = Cursors.WaitCursor
        Dim frmNext As frmWaterSource
        frmNext = New frmWaterSource(Me, currentWaterSourceId)
        frmNext.Show()
        firstForm.Close()
        Me.Close()
    End Sub

    Private Sub mnuItemFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemFileExit.Click
        ' End follows Application.Exit and stops the process at once, even if other forms are
        ' still open.
        Application.Exit()
        End
    End Sub
End Class
End Namespace
