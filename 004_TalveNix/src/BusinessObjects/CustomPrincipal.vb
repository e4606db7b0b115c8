Imports System.Security.Principal

Namespace BusinessObjects
Public Class CustomPrincipal
    Implements IPrincipal
    Private mId As Integer
    Private mRoleName As String = String.Empty
    Private mUsername As String
    Private mName As String


    ''' <summary>
    ''' Set only by the five-argument constructor, so a principal built with the parameterless
    ''' constructor returns Nothing from Identity.
    ''' </summary>
    Protected mIdentity As IIdentity


    Public Sub New()
    End Sub
    ''' <summary>
    ''' Without this constructor RoleName keeps its String.Empty default, while Id is 0 and the name
    ''' fields are Nothing.
    ''' </summary>
    Public Sub New(ByVal identity As IIdentity, ByVal id As Integer, ByVal roleName As String, ByVal name As String, ByVal userName As String)
        mIdentity = identity
        mId = id
        mRoleName = roleName
        mName = name
        mUsername = userName
    End Sub

    Public ReadOnly Property Identity() As IIdentity Implements IPrincipal.Identity
        Get
            Return mIdentity
        End Get
    End Property
    Public Property Id() As Integer
        Get
            Return mId
        End Get
        Set(ByVal value As Integer)
            mId = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return mUsername
        End Get
        Set(ByVal Value As String)
            mUsername = Value
        End Set
    End Property
    Public Property RoleName() As String
        Get
            Return mRoleName
        End Get
        Set(ByVal value As String)
            mRoleName = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    'does the provided string match the role of this principal
    Function IsInRole(ByVal role As String) As Boolean Implements IPrincipal.IsInRole
        ' Starts as False, so any mismatch falls through to False.
        Dim result As Boolean

        ' UCase makes the match case-insensitive, so "Admin" matches "ADMIN". VB string equality
        ' treats Nothing as an empty string, so a Nothing role matches an empty RoleName.
        If UCase(mRoleName) = UCase(role) Then
            result = True
        End If

        Return result
    End Function

End Class
End Namespace
