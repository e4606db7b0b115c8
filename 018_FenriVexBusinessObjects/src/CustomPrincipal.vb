' Carries a signed-in user's identity together with an integer id, display name, user name and a
' single role name, and answers role checks for code that works through IPrincipal. The wrapped
' identity is set only by the full constructor and exposed read-only, while the other values stay
' writable through their properties.
Imports System.Security.Principal

Public  Class CustomPrincipal
    Implements IPrincipal
    Private mId As Integer
    ''' <summary>
    ''' Starts as an empty string, so a principal made with the parameterless constructor has an
    ''' empty role rather than Nothing.
    ''' </summary>
    Private mRoleName As String = String.Empty
    Private mUsername As String
    Private mName As String

    ''' <summary>
    ''' Protected so derived principals can supply their own identity; the parameterless constructor
    ''' leaves it Nothing.
    ''' </summary>
    Protected mIdentity As IIdentity

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal identity As IIdentity, ByVal id As Integer, _
    ByVal roleName As String, ByVal name As String, ByVal userName As String)
        mIdentity = identity
        Me.mId = id
        Me.mRoleName = roleName
        Me.mName = name
        Me.mUsername = userName
    End Sub

    Public ReadOnly Property Identity() As IIdentity _
    Implements IPrincipal.Identity
        Get
            Return mIdentity
        End Get
    End Property

    Public Property Id() As Integer
        Get
            Return Me.mId
        End Get
        Set(ByVal Value As Integer)
            Me.mId = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return Me.mUsername
        End Get
        Set(ByVal Value As String)
            Me.mUsername = Value
        End Set
    End Property

    Public Property RoleName() As String
        Get
            Return Me.mRoleName
        End Get
        Set(ByVal Value As String)
            Me.mRoleName = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            Me.mName = Value
        End Set
    End Property

    Public Function IsInRole(ByVal role As String) As Boolean _
    Implements IPrincipal.IsInRole
        ' Both sides are upper-cased, so a stored role of "Admin" matches "ADMIN". A Nothing
        ' argument matches an empty stored role, since VB string comparison treats Nothing as
        ' empty.
        If UCase(Me.mRoleName) = UCase(role) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
