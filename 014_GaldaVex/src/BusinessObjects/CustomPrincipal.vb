Imports System.Security.Principal

Namespace BusinessObjects
  ''' <summary>
  ''' Carries an authenticated identity together with one user's id, display name, username and a
  ''' single role name, and exposes them through IPrincipal so that role checks can run against it.
  ''' Values arrive either through the full constructor or through the settable properties after the
  ''' empty constructor; the empty one leaves the identity Nothing and the role name empty. IsInRole
  ''' compares the one stored role name with the requested role after uppercasing both, so "admin"
  ''' matches a stored "Admin". A Nothing role matches an empty stored name, because VB's = treats
  ''' Nothing and an empty string as equal.
  ''' </summary>
  Public Class CustomPrincipal
    Implements IPrincipal

    Private mId As Integer
    Private mRoleName As String = String.Empty
    Private mUsername As String
    Private mName As String
    Protected mIdentity As IIdentity

    Public Sub New()
    End Sub
    Public Sub New(ByVal identity As System.Security.Principal.IIdentity, _
      id As Integer, roleName As String, name As String, userName As String)
      mIdentity = identity
      mId = id
      mRoleName = roleName
      mName = name
      mUsername = userName
    End Sub

#Region "IPrincipal Members"

    Public ReadOnly Property Identity() As System.Security.Principal.IIdentity _
        Implements System.Security.Principal.IPrincipal.Identity
      Get
        Return mIdentity
      End Get
    End Property

    Public Function IsInRole(ByVal role As String) As Boolean _
        Implements System.Security.Principal.IPrincipal.IsInRole
      If UCase(mRoleName) = UCase(role) Then
        Return True
      Else
        Return False
      End If
    End Function

#End Region


#Region "Properties"
    Property Id() As Integer
      Get
        Return mId
      End Get
      Set(ByVal Value As Integer)
        mId = Value
      End Set
    End Property
    Property UserName() As String
      Get
        Return mUsername
      End Get
      Set(ByVal Value As String)
        mUsername = Value
      End Set
    End Property
    Property RoleName() As String
      Get
        Return mRoleName
      End Get
      Set(ByVal Value As String)
        mRoleName = Value
      End Set
    End Property
    Property Name() As String
      Get
        Return mName
      End Get
      Set(ByVal Value As String)
        mName = Value
      End Set
    End Property

#End Region


  End Class
End Namespace
