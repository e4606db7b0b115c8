Imports System.Web
Imports System.Web.SessionState


''' <summary>
''' ASP.NET wires these handlers by their names, not by Handles clauses, so renaming any of them
''' silently stops it from running.
''' </summary>
Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Public Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires when the application is started

    End Sub

    Public Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires when the session is started

    End Sub

    Public Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires at the beginning of each request

    End Sub

    Public Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires upon attempting to authenticate the user

    End Sub

    ''' <summary>
    ''' Because ClearError is not called here, ASP.NET still shows its usual error page after this
    ''' runs.
    ''' </summary>
    Public Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires when an error occurs

    End Sub

    ''' <summary>
    ''' Raised only for in-process session state.
    ''' </summary>
    Public Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires when the session ends

    End Sub

    Public Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)

        ' Fires when the application ends

    End Sub

End Class
