Namespace WinForms
Public Class frmTasks

    Dim firstForm As Form
    ''' <summary>
    ''' Shared, so every frmTasks sees the same value; the constructors without workLocal keep
    ''' whatever was last set, False until then.
    ''' </summary>
    Shared blnWorkLocal As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal firstForm As Form, ByVal workLocal As Boolean)

        MyBase.New()

        Me.firstForm = firstForm
        frmTasks.blnWorkLocal = workLocal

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

    Private Sub frmTasks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'disable/enable buttons
        Dim objUtil As New GaldaVex.PPC.BusinessObjects.Util

        cmdEdit.Enabled = True

        ' In local mode both transfers are off; otherwise exactly one of upload or download is on,
        ' upload only when local changes exist.
        If Not blnWorkLocal Then
            If objUtil.CheckForChanges = True Then
                cmdUpload.Enabled = True
                cmdDownload.Enabled = False
            Else
                cmdUpload.Enabled = False
                cmdDownload.Enabled = True
            End If
        Else
            cmdDownload.Enabled = False
            cmdUpload.Enabled = False
        End If

        'set cursor
        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' The opening form is hidden, not closed, so firstForm must be set; the parameterless
        ' constructor leaves it Nothing.
        firstForm.Hide()
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click

        'set cursor
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim frm As New frmDownload(Me)
        frm.Show()
    End Sub

    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The wait cursor stays until frmUpload's Load sets it back.
        Dim frm As New frmUpload(Me)
        frm.Show()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click

        'set cursor
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim frm As New frmWaterSource(Me)
        frm.Show()
    End Sub

    Private Sub mnuItemFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemFileExit.Click
        Application.Exit()
        End
    End Sub


End Class
End Namespace
