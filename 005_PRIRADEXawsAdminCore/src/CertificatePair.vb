Imports System.Security.Cryptography.X509Certificates
Imports PRIRADEX.Utils.Collections

''' <summary>
''' The certificate pair of a remark group: the admin certificate signs the published files, the
''' client certificate (signed by the admin one) wraps the key of encrypted files.
''' </summary>
Public Class CertificatePair
  Inherits PRIRADEX.Utils.Persistency.ObjectBase

  Private ReadOnly _id As Guid
  Private ReadOnly _adminCertificate As X509Certificate2
  Private ReadOnly _clientCertificate As X509Certificate2
  Private _isActive As Boolean
  Private ReadOnly _creationDate As Date
  Private ReadOnly _createdBy As String
  Private _activationDate As Date?
  Private _activatedBy As String

  Public Sub New(id As Guid, adminCertificate As X509Certificate2, clientCertificate As X509Certificate2, isActive As Boolean, creationDate As Date, createdBy As String, activationDate As Date?, activatedBy As String)
    _id = id
    _adminCertificate = adminCertificate
    _clientCertificate = clientCertificate
    _isActive = isActive
    _creationDate = creationDate
    _createdBy = createdBy
    _activationDate = activationDate
    _activatedBy = activatedBy
    MarkAsLoaded()
  End Sub

  Public ReadOnly Property ID As Guid
    Get
      Return _id
    End Get
  End Property

  Public ReadOnly Property AdminCertificate As X509Certificate2
    Get
      Return _adminCertificate
    End Get
  End Property

  Public ReadOnly Property ClientCertificate As X509Certificate2
    Get
      Return _clientCertificate
    End Get
  End Property

  ''' <summary>
  ''' Activating records the time and the current user.
  ''' </summary>
  Public Property IsActive As Boolean
    Get
      Return _isActive
    End Get
    Set(value As Boolean)
      If value <> _isActive Then
        _isActive = value
        If value Then
          _activationDate = Date.Now
          _activatedBy = Environment.UserName
        End If
        MarkAsModified()
      End If
    End Set
  End Property

  Public ReadOnly Property CreationDate As Date
    Get
      Return _creationDate
    End Get
  End Property

  Public ReadOnly Property CreatedBy As String
    Get
      Return _createdBy
    End Get
  End Property

  Public ReadOnly Property ActivationDate As Date?
    Get
      Return _activationDate
    End Get
  End Property

  Public ReadOnly Property ActivatedBy As String
    Get
      Return _activatedBy
    End Get
  End Property

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim other = TryCast(obj, CertificatePair)
    Return other IsNot Nothing AndAlso other._id = _id AndAlso other._isActive = _isActive AndAlso
           Object.Equals(other._adminCertificate, _adminCertificate) AndAlso Object.Equals(other._clientCertificate, _clientCertificate)
  End Function

  Public Overrides Function GetHashCode() As Integer
    Return _id.GetHashCode()
  End Function

End Class


''' <summary>
''' Certificate pairs keyed by their ID.
''' </summary>
Public Class CertificatePairCollection
  Inherits PersistentDictionary(Of Guid, CertificatePair)

  Public Sub New()
    MyBase.New("CertificatePairCollection")
  End Sub

  Public Overloads Sub Add(value As CertificatePair)
    MyBase.Add(value.ID, value)
  End Sub

  ''' <summary>
  ''' Syncs with values: new IDs are added, IDs absent from values are removed, and a differing
  ''' pair replaces the stored one.
  ''' </summary>
  Public Sub AddOrUpdate(values As List(Of CertificatePair))
    Dim curIDs As New List(Of Guid)(Keys)
    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)
        If Not value.Equals(Me(value.ID)) Then
          Me(value.ID) = value
          MarkAsModified()
        End If
      Else
        Add(value)
      End If
    Next
    For Each id In curIDs
      Remove(id)
    Next
  End Sub

End Class
