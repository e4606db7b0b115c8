Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports GaldaVex.BusinessObjects

Public Class edit_ws
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private method As String
    Private ws As WaterSource
    Private wsid As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Get method (add, edit, delete) and water source ID
        method = Request.QueryString("method")
        Select Case method
            Case "delete"
                lblTitle.Text = "Delete Water Source"
                cmdSubmit.Text = "Delete"
            Case "add"
                lblTitle.Text = "Add Water Source"
                cmdSubmit.Text = "Add"
            Case "edit"
                lblTitle.Text = "Edit Water Source"
                cmdSubmit.Text = "Edit"
        End Select
        If Request.QueryString("wsid") <> "" Then
            wsid = CType(Request.QueryString("wsid"), Integer)
        Else
            wsid = 0
        End If

        If Not IsPostBack Then
            'Bind fields for initial view
            BindFields()
        Else
            'If we are adding a water source then create a new one, else create
            'it from the id...
            ws = New WaterSource(wsid)

            Dim message As String

            'If we are adding or editing, then update fields
            If method = "add" Or method = "edit" Then
                'Store the image...
                'Get the filename
                Dim filename As String
                Dim fileBytes As Byte()

                filename = Path.GetFileName(Me.fileImage.PostedFile.FileName)

                'Submit image if uploaded...
                If filename <> String.Empty AndAlso Me.fileImage.PostedFile.ContentLength > 0 _
                    AndAlso IsImageFile(Me.fileImage.PostedFile.InputStream, filename) Then
                    'Save file, under a name of its own, so that another water source's image of
                    'the same name does not replace it
                    filename = Guid.NewGuid().ToString("N") & "_" & filename
                    Dim filePath As String
                    filePath = Me.Server.MapPath("uploadimages") & "\\" & filename
                    Me.fileImage.PostedFile.SaveAs(filePath)

                    'Store to DB
                    Dim fs As New FileStream(filePath, FileMode.OpenOrCreate)
                    ReDim fileBytes(CType(fs.Length, Integer) - 1)
                    fs.Read(fileBytes, 0, CType(fs.Length, Integer))
                    fs.Close()

                    'Set image file
                    ws.ImageFile = fileBytes
                    ws.ImageName = filename
                End If

                ws.Name = txtName.Text
                ws.Location = txtLocation.Text
                ws.Latitude = txtLatitude.Text
                ws.Longitude = txtLongitude.Text

                Try
                    If ws.Save Then
                        message = "Water Source saved successfully"
                    Else
                        message = "ERROR saving water source"
                    End If
                Catch ex As Exception
                    message = "ERROR saving water source: " & ex.Message
                End Try

            ElseIf method = "delete" Then
                If ws.Delete Then
                    message = "Water Source deleted successfully"
                Else
                    message = "ERROR deleting water source"
                End If
            End If

            Response.Redirect("watersources.aspx?message=" & Server.UrlEncode(message))
        End If

    End Sub

    'Accepts a file only when its content decodes as an image and its
    'extension is one that the decoder for that image format declares
    Private Function IsImageFile(ByVal stream As Stream, ByVal filename As String) As Boolean
        Dim extension As String = Path.GetExtension(filename).ToUpper()
        If extension = String.Empty Then Return False
        Try
            Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(stream)
            Dim formatId As Guid = img.RawFormat.Guid
            img.Dispose()
            Dim codec As System.Drawing.Imaging.ImageCodecInfo
            For Each codec In System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()
                If codec.FormatID.Equals(formatId) Then
                    Dim pattern As String
                    For Each pattern In codec.FilenameExtension.Split(";"c)
                        If pattern.Trim().ToUpper() = "*" & extension Then Return True
                    Next
                End If
            Next
        Catch ex As ArgumentException
        Catch ex As System.Runtime.InteropServices.ExternalException
        Finally
            stream.Position = 0
        End Try
        Return False
    End Function

#Region "Control binding methods"

    Private Sub BindFields()
        If method = "add" Then
            imgWS.Visible = False
        ElseIf method = "edit" Or method = "delete" Then
            ws = New WaterSource(wsid)

            txtName.Text = ws.Name
            txtLocation.Text = ws.Location
            txtLatitude.Text = ws.Latitude
            txtLongitude.Text = ws.Longitude

            If ws.ImageName <> String.Empty Then
                imgWS.ImageUrl = "uploadimages\" & ws.ImageName
                lblNoImage.Visible = False
            Else
                imgWS.Visible = False
                lblNoImage.Visible = True
            End If
        End If

        If method = "delete" Then
            txtName.Enabled = False
            txtLocation.Enabled = False
            txtLatitude.Enabled = False
            txtLongitude.Enabled = False
            fileImage.Disabled = True
        End If

    End Sub

#End Region

End Class
