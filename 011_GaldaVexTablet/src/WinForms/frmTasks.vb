Namespace WinForms
Public Class frmTasks
Inherits frmTemplate

    Private firstForm As Form
    ''' <summary>
    ''' This is Shared so the work-local mode chosen once survives new instances. The constructors
    ''' that take no workLocal argument, used from upload and cancel, do not reset it.
    ''' </summary>
    Private Shared blnWorkLocal As Boolean

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmTasks_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        'always ensure we enable edit data on load
        Dim util As New GaldaVex.Tablet.BusinessObjects.Util
        cmdEdit.Enabled = True

        ' When online, upload and download exclude each other. Pending local changes must be
        ' uploaded first because a download replaces the local data.
        If blnWorkLocal = False Then
            If util.CheckForChanges() Then
                cmdUpload.Enabled = True
                cmdDownload.Enabled = False
            Else
                cmdUpload.Enabled = False
                cmdDownload.Enabled = True
            End If
        Else
            ' When working locally, neither server action is offered and only editing stays
            ' available.
            cmdDownload.Enabled = False
            cmdUpload.Enabled = False
        End If

        Cursor.Current = Cursors.Default

        ' Hide frmLogin
        firstForm.Hide()
    End Sub


    Public Sub New(ByVal firstForm As Form, ByVal workLocal As Boolean)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        Me.firstForm = firstForm
        blnWorkLocal = workLocal
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal firstForm As Form)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        Me.firstForm = firstForm
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles cmdDownload.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim fDownload As New frmDownload(Me)
        fDownload.Show()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdEdit.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim fWaterSource As New frmWaterSource(Me)
        fWaterSource.Show()

    End Sub

    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim fUpload As New frmUpload(Me)
        fUpload.Show()
    End Sub
End Class
End Namespace
