' Shows one water sample drawn over its water source's picture, either read-only for a saved
' sample or blank for entering a new one. Load writes the water source's image bytes to a file
' named by the source, reads a bitmap back from it and sets that as the ink picture's background.
' A nonzero sample id fills the controls, overlays the saved ink and locks the form; zero hides
' the calling form instead. Save builds a new Sample from the controls, inserts it and opens a
' water source form, passing this form along.
Imports GaldaVex.Tablet.BusinessObjects
Imports Microsoft.Ink

Namespace WinForms

Public Class frmSampleDetails

#Region " Private Variables "
    ''' <summary>
    ''' Form that opened this one; Load hides it when a new sample is being entered.
    ''' </summary>
    Private firstForm As Form
    Private currentSampleId As Integer
    Private currentWaterSourceId As Integer
#End Region

#Region " Public Functions "
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A sampleId of 0 means a new sample; the fields are set before InitializeComponent because
    ''' Load reads them.
    ''' </summary>
    Public Sub New(ByVal firstForm As Form, ByVal WaterSourceId As Integer, ByVal sampleId As Integer)
        Me.firstForm = firstForm
        currentWaterSourceId = WaterSourceId
        currentSampleId = sampleId
        InitializeComponent()

    End Sub

    Private Sub frmSampleDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' custom display for the date string
        Me.dtpSampleDate.Format = DateTimePickerFormat.Custom
        ' Month and day show without zero padding, and the year shows as two digits.
        Me.dtpSampleDate.CustomFormat = "M/d/yy"

        ' LOAD THE BACKGROUND
        Dim oWaterSource As New WaterSource(currentWaterSourceId)

        ' pull out image; a water source without one leaves the background blank
        Dim b() As Byte = oWaterSource.ImageFile
        If Not b Is Nothing Then
            ' FileMode.Create overwrites any existing file with this name.
            Dim fs As New System.IO.FileStream(oWaterSource.ImageName, IO.FileMode.Create)
            fs.Write(b, 0, b.Length)
            fs.Close()

            ' load image from file; the copy keeps no hold on the file, which is closed
            fs = New System.IO.FileStream(oWaterSource.ImageName, IO.FileMode.Open)
            Dim tmpImg As Image = New Bitmap(Image.FromStream(fs))
            fs.Close()

            ' assign image to inkpicture background
            Me.pictSample.Image = tmpImg
        End If

        ' if sample Id = 0, hide original form, otherwise populate form with info for that sample
        If currentSampleId = 0 Then
            Me.firstForm.Hide()
        Else
            Dim oSample As New Sample(currentSampleId)

            Me.dtpSampleDate.Value = CType(oSample.SampleDate, Date)
            inkEdTemperature.Text = oSample.Temperature
            ' Each combo box selects only if the stored value equals one of its items.
            cboPh.SelectedItem = oSample.pH
            cboAmmonia.SelectedItem = oSample.Ammonia
            cboNitrate.SelectedItem = oSample.Nitrate
            cboNitrite.SelectedItem = oSample.Nitrite
            inkEdNotes.Text = oSample.Notes

            ' load ink image
            If Not oSample.ImageNotes Is Nothing Then
                Dim oInkImage As New Ink
                oInkImage.Load(oSample.ImageNotes)
                ' InkPicture does not allow its Ink to be replaced while it is collecting ink, so
                ' collection is switched off for the swap and back on afterwards.
                pictSample.InkEnabled = False
                pictSample.Ink = oInkImage
                pictSample.Refresh()
                pictSample.InkEnabled = True
            End If

            ' Saved samples are view-only, and disabling Save stops the same sample from being
            ' inserted twice.
            dtpSampleDate.Enabled = False
            inkEdTemperature.Enabled = False
            cboPh.Enabled = False
            cboAmmonia.Enabled = False
            cboNitrate.Enabled = False
            cboNitrite.Enabled = False
            inkEdNotes.Enabled = False
            cmdSave.Enabled = False

        End If

        ' Resets the wait cursor that Save sets before it opens a water source form.
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region " Event Handlers "
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' save the current information and return to list forms
        Dim oSample As New Sample

        ' fill in information
        oSample.Id = oSample.GetTempId()
        oSample.WaterSourceId = currentWaterSourceId
        oSample.SampleDate = CType(Me.dtpSampleDate.Value, String)
        ' Blank or unselected inputs are skipped, so the Sample keeps its default values for them.
        If Me.inkEdTemperature.Text <> "" Then
            oSample.Temperature = Me.inkEdTemperature.Text
        End If
        If Me.cboPh.SelectedItem IsNot Nothing Then
            oSample.pH = CType(Me.cboPh.SelectedItem, String)
        End If
        If Me.cboAmmonia.SelectedItem IsNot Nothing Then
            oSample.Ammonia = CType(Me.cboAmmonia.SelectedItem, String)
        End If
        If Me.cboNitrate.SelectedItem IsNot Nothing Then
            oSample.Nitrate = CType(Me.cboNitrate.SelectedItem, String)
        End If
        If Me.cboNitrite.SelectedItem IsNot Nothing Then
            oSample.Nitrite = CType(Me.cboNitrite.SelectedItem, String)
        End If
        If Me.inkEdNotes.Text <> "" Then
            oSample.Notes = Me.inkEdNotes.Text
        End If
        ' The strokes are stored as GIF bytes, which Load reads back with Ink.Load.
        oSample.ImageNotes = Me.pictSample.Ink.Save(PersistenceFormat.Gif, CompressionMode.Default)

        oSample.Insert()

        Cursor.Current = Cursors.WaitCursor

        ' This form stays open and is passed as the new form's caller.
        Dim oForm As Form = New WinForms.frmWaterSource(Me, currentWaterSourceId)
        oForm.Show()
    End Sub
#End Region

End Class

End Namespace
