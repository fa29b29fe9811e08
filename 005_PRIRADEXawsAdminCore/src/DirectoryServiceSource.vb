Imports System.DirectoryServices.Protocols
Imports System.Security.Cryptography.X509Certificates
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.DirectoryService

Public Enum AttributeObjectType
    User
    Computer
End Enum

''' <summary>
''' Holds the settings for one directory server connection. Each setter acts only on a real change
''' and marks the object modified through the persistence base. Settings that affect how the
''' directory is reached also raise the publication flag, which Edit then passes on to referencing
''' remark groups before storing.
''' </summary>
Public Class DirectoryServiceSource
    Inherits PRIRADEX.Utils.Persistency.ObjectBase
    Implements IObjectIdentity, ICloneable

    Private Const LDAP_DEFAULT_PORT As Integer = 389
    Private Const LDAP_DEFAULT_SSL_PORT As Integer = 636

    ''' <summary>
    ''' Lazily filled by GetAttributeNames and cleared by SetPublicationNeed whenever a connection
    ''' setting changes, so a new server, port or credential set causes a fresh read.
    ''' </summary>
    Private _attributeNames As List(Of AttributeDefinition)
    ''' <summary>
    ''' Shared across all instances and keyed by domain name; GetByDomainName adds entries and
    ''' nothing here removes them, so repeated lookups of one domain return the same object.
    ''' </summary>
    Private Shared ReadOnly _domainSourcesCache As New Dictionary(Of String, DirectoryServiceSource)
    ''' <summary>
    ''' Becomes True on a connection-relevant change and is cleared by Add, Edit and
    ''' MarkAsPublished; MarkReferencingObjects does nothing while it is False.
    ''' </summary>
    Private _needsPublication As Boolean = False

    Private _id As Guid
    Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
        Get
            Return _id
        End Get
    End Property

    Private _type As DirectoryServiceType
    Public Property Type As DirectoryServiceType
        Get
            Return _type
        End Get
        Set(value As DirectoryServiceType)
            ' Assigning the current value again neither marks the object modified nor drops the
            ' attribute cache.
            If _type <> value Then
                _type = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Private _server As String
    Public Property Server As String
        Get
            Return _server
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them does not count as a change.
            If _server <> value Then
                _server = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Private _port As Integer?
    Public Property Port As Integer?
        Get
            Return _port
        End Get
        Set(value As Integer?)
            ' Nullable.Equals reports Nothing against a set port as different; a plain <> on
            ' Integer? would yield Nothing there, and the If would skip the update.
            If Not Nullable.Equals(_port, value) Then
                _port = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Private _useSSL As Boolean
    Public Property UseSSL As Boolean
        Get
            Return _useSSL
        End Get
        Set(value As Boolean)
            If _useSSL <> value Then
                _useSSL = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Private _ignoreCertificateErrors As Boolean
    Public Property IgnoreCertificateErrors As Boolean
        Get
            Return _ignoreCertificateErrors
        End Get
        Set(value As Boolean)
            If _ignoreCertificateErrors <> value Then
                _ignoreCertificateErrors = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Private _credentials As DirectoryServiceCredentials
    Public Property Credentials As DirectoryServiceCredentials
        Get
            Return _credentials
        End Get
        Set(value As DirectoryServiceCredentials)
            ' A change is recorded when exactly one side is Nothing, or when both are set and
            ' Equals says they differ; two Nothing values are no change.
            If (_credentials IsNot Nothing OrElse value IsNot Nothing) AndAlso (_credentials Is Nothing OrElse value Is Nothing OrElse Not _credentials.Equals(value)) Then
                _credentials = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Private _notice As String
    Public Property Notice As String
        Get
            Return _notice
        End Get
        Set(value As String)
            ' Notice and IsDefault only mark the object modified; they leave the publication flag
            ' and the attribute cache untouched.
            If _notice <> value Then
                _notice = value
                MarkAsModified()
            End If
        End Set
    End Property

    Private _isDefault As Boolean
    Public Property IsDefault As Boolean
        Get
            Return _isDefault
        End Get
        Set(value As Boolean)
            If _isDefault <> value Then
                _isDefault = value
                MarkAsModified()
            End If
        End Set
    End Property

    Private _isSettingsSource As Boolean
    ''' <summary>
    ''' True for sources built by the two constructors that take an ID, and False for sources made
    ''' by the parameterless constructor, such as the cached domain sources.
    ''' </summary>
    Public ReadOnly Property IsSettingsSource As Boolean
        Get
            Return _isSettingsSource
        End Get
    End Property

    Private _submitDirectoryServiceInformationToClients As Boolean
    Public Property SubmitDirectoryServiceInformationToClients As Boolean
        Get
            Return _submitDirectoryServiceInformationToClients
        End Get
        Set(value As Boolean)
            If _submitDirectoryServiceInformationToClients <> value Then
                _submitDirectoryServiceInformationToClients = value
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    Public ReadOnly Property NeedsPublication As Boolean
        Get
            Return _needsPublication
        End Get
    End Property

#Region "Constructors"

    ''' <summary>
    ''' Builds an unsaved source from only an ID and a type; it is reached through
    ''' CreateDirectoryServiceSource, which then applies the defaults.
    ''' </summary>
    Private Sub New(ByVal id As Guid, ByVal type As DirectoryServiceType)
        _id = id
        _type = type

        _useSSL = False

        _isSettingsSource = True

        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Rebuilds a source from stored values and is also used by Clone; the object starts in the
    ''' loaded state with no publication need and no attribute cache.
    ''' </summary>
    Friend Sub New(ByVal id As Guid, ByVal type As DirectoryServiceType, ByVal server As String, ByVal port As Integer?, ByVal useSSL As Boolean, ByVal ignoreCertificateErrors As Boolean, ByVal credentials As DirectoryServiceCredentials, ByVal notice As String, ByVal isDefault As Boolean, ByVal submitDirectoryServiceInformationToClients As Boolean)
        _id = id
        _type = type
        _server = server
        _port = port
        _useSSL = useSSL
        _ignoreCertificateErrors = ignoreCertificateErrors
        _credentials = credentials
        _notice = notice
        _isDefault = isDefault
        _submitDirectoryServiceInformationToClients = submitDirectoryServiceInformationToClients

        _isSettingsSource = True

        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Gives the source a fresh ID and the Active Directory type; server, port and credentials stay
    ''' Nothing until a caller sets them.
    ''' </summary>
    Friend Sub New()
        _id = Guid.NewGuid()
        _type = DirectoryServiceType.ActiveDirectory

        _useSSL = False
        _ignoreCertificateErrors = False
        _isSettingsSource = False

        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' SetDefaultValues calls MarkAsNew again, so the returned source is in the new state.
    ''' </summary>
    Public Shared Function CreateDirectoryServiceSource(ByVal id As Guid, ByVal type As DirectoryServiceType) As DirectoryServiceSource
        Dim newSource = New DirectoryServiceSource(id, type)
        newSource.SetDefaultValues()

        Return newSource
    End Function

#End Region

    ''' <summary>
    ''' The domain name taken from the distinguished name becomes both the cache key and the server
    ''' name in GetByDomainName.
    ''' </summary>
    Public Shared Function GetByDistinguishedName(ByVal distinguishedName As String) As DirectoryServiceSource
        Return GetByDomainName(DirectoryService.Helper.ExtractDomainName(distinguishedName))
    End Function

    Public Shared Function GetByDomainName(ByVal domainName As String) As DirectoryServiceSource
        Dim source As DirectoryServiceSource

        ' On a miss, Server is set through its property, so the new source is marked modified and
        ' needs publication. The key is the same string as domainName, so a second call with that
        ' name hits the cache.
        If _domainSourcesCache.ContainsKey(domainName) Then
            source = _domainSourcesCache(domainName)
        Else
            source = New DirectoryServiceSource()
            source.Server = domainName

            source._isSettingsSource = False

            _domainSourcesCache.Add(source.Server, source)
        End If

        Return source
    End Function

    Public Overloads Shared Function Equals(ByVal first As DirectoryServiceSource, ByVal second As DirectoryServiceSource) As Boolean
        If first Is Nothing Then
            If second Is Nothing Then
                Return True
            Else
                Return False
            End If
        End If

        Return first.Equals(second)
    End Function

    Public Function GetConnection() As LdapConnection
        Dim ldapIdentifier As LdapDirectoryIdentifier

        ' An explicit port wins. Otherwise the port follows SSL: with Port Nothing and UseSSL
        ' True, the connection goes to port 636; with UseSSL False, it goes to port 389.
        If _port.HasValue Then
            ldapIdentifier = New LdapDirectoryIdentifier(_server, _port.Value)
        Else
            ldapIdentifier = New LdapDirectoryIdentifier(_server, If(_useSSL, LDAP_DEFAULT_SSL_PORT, LDAP_DEFAULT_PORT))
        End If

        Dim connection As New LdapConnection(ldapIdentifier)

        ' Credentials registered for this source in TemporarySettings replace the stored ones for
        ' this connection only. If neither exists, Credential is left unset.
        Dim credentials As DirectoryServiceCredentials = _credentials
        If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(Me) Then
            credentials = TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(Me)
        End If
        If credentials IsNot Nothing Then
            connection.Credential = credentials.GetAsNetworkCredential()
        End If

        ' eDirectory servers are bound with basic authentication; other types keep the
        ' LdapConnection default authentication type.
        If Type = DirectoryServiceType.eDirectory Then
            connection.AuthType = AuthType.Basic
        End If

        connection.SessionOptions.SecureSocketLayer = _useSSL

        ' The callback is installed only when SSL is on and certificate errors are to be ignored;
        ' it returns True for any server certificate.
        If _useSSL AndAlso _ignoreCertificateErrors Then
            connection.SessionOptions.VerifyServerCertificate = New VerifyServerCertificateCallback(AddressOf OnAcceptAllCertificatesCallback)
        End If

        ' Bind authenticates before the connection is returned. On failure, the connection is
        ' disposed and the original exception is rethrown, so the caller receives either a bound
        ' connection, which it then owns and must dispose, or an exception.
        Try
            connection.Bind()
        Catch
            connection.Dispose()
            Throw
        End Try

        Return connection
    End Function

    Public Function GetEntryPoint() As EntryPoint
        ' In VB, this test is also True for an empty string. The default domain is written to the
        ' field directly, so it does not mark the object modified, set the publication need or
        ' clear the attribute cache.
        If Server = Nothing Then
            _server = ActiveDirectorySource.GetDefaultDomain()

            Return New EntryPoint(Me)
        Else
            Return New EntryPoint(Me)
        End If
    End Function

#Region "ICloneable Members"

    ''' <summary>
    ''' The copy goes through the loading constructor, so it keeps the same ID and is in the loaded
    ''' state. The credentials are duplicated by their own Clone, and the publication flag and
    ''' attribute cache are not carried over.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return New DirectoryServiceSource(_id, _type, _server, _port, _useSSL, _ignoreCertificateErrors,
            If(_credentials IsNot Nothing, CType(_credentials.Clone(), DirectoryServiceCredentials), Nothing), _notice, _isDefault, _submitDirectoryServiceInformationToClients)
    End Function

#End Region

    ''' <summary>
    ''' Each of these queries delegates to a global list and asks which of its objects point at this
    ''' source.
    ''' </summary>
    Public Function GetReferencingRemarkGroupsAndRemarks() As Dictionary(Of RemarkGroup, List(Of Remark))
        Return RemarkGroups.List.GetRemarkGroupsAndRemarksReferencingTo(Me)
    End Function

    Public Function GetReferencingRemarkGroups() As List(Of RemarkGroup)
        Return RemarkGroups.List.GetRemarkGroupsReferencingTo(Me).ToList()
    End Function

    Public Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
        Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
    End Function

    Public Function GetReferencingAttributes() As List(Of Attribute)
        Return Attributes.List.GetAttributesReferencingTo(Me)
    End Function

    Public Function GetReferencingActiveDirectoryObjectFavorites() As List(Of DirectoryService.Entity)
        Return DirectoryServiceObjectFavorites.List.GetFavoritesReferencingTo(Me)
    End Function

    ''' <summary>
    ''' The list returned is the cached instance itself, so edits a caller makes to it remain until
    ''' a connection setting changes.
    ''' </summary>
    Public Function GetAttributeNames() As List(Of AttributeDefinition)
        If _attributeNames Is Nothing Then
            ' The attribute definitions are read through an Active Directory source on the same
            ' server; each name is taken once, whatever object types it belongs to.
            Dim source As New ActiveDirectorySource(_id.ToString, _server, _port, _useSSL, _ignoreCertificateErrors, _credentials, _notice, _isDefault, _submitDirectoryServiceInformationToClients)
            _attributeNames = source.GetAttributeNames().Values.SelectMany(Function(definitions) definitions).GroupBy(Function(definition) definition.Name).Select(Function(group) group.First()).ToList()
        End If

        Return _attributeNames
    End Function

    ''' <summary>
    ''' Values go through the property setters, so each differing value marks this object modified
    ''' and connection settings also raise publication need; ID and IsSettingsSource are not taken
    ''' over.
    ''' </summary>
    Public Sub UpdateValues(ByVal source As DirectoryServiceSource)
        Type = source.Type
        Server = source.Server
        Port = source.Port
        UseSSL = source.UseSSL
        IgnoreCertificateErrors = source.IgnoreCertificateErrors
        Notice = source.Notice

        IsDefault = source.IsDefault

        Credentials = source.Credentials
        SubmitDirectoryServiceInformationToClients = source.SubmitDirectoryServiceInformationToClients
    End Sub

    ''' <summary>
    ''' Matching IDs decide equality at once, even if every other setting differs. With different
    ''' IDs, every setting, including Notice and IsDefault, must match.
    ''' </summary>
    Public Overloads Function Equals(ByVal otherSource As DirectoryServiceSource) As Boolean
        If otherSource Is Nothing Then Return False

        If ID = otherSource.ID Then
            Return True
        End If

        If Type <> otherSource.Type Then Return False
        If Server <> otherSource.Server Then Return False

        If Not Nullable.Equals(Port, otherSource.Port) Then Return False

        If UseSSL <> otherSource.UseSSL Then Return False
        If IgnoreCertificateErrors <> otherSource.IgnoreCertificateErrors Then Return False
        If Notice <> otherSource.Notice Then Return False
        If IsDefault <> otherSource.IsDefault Then Return False

        If SubmitDirectoryServiceInformationToClients <> otherSource.SubmitDirectoryServiceInformationToClients Then Return False

        If Not DirectoryServiceCredentials.Equals(Credentials, otherSource.Credentials) Then Return False

        Return True
    End Function

#Region "Needs publication methods"

    ''' <summary>
    ''' Clears only the publication flag; the modification state set by the persistence base is left
    ''' as it is.
    ''' </summary>
    Friend Sub MarkAsPublished()
        ResetPublicationNeed()
    End Sub

    ''' <summary>
    ''' Groups with referencing remarks get each remark marked as having changed object and
    ''' attribute restrictions, and then their remark list is stored. Groups with an empty list are
    ''' only marked pending for publication.
    ''' </summary>
    Friend Sub MarkReferencingObjects()
        If Not _needsPublication Then Return

        For Each remarkGroupAndRemarkList In RemarkGroups.List.GetRemarkGroupsAndRemarksReferencingTo(Me)
            If remarkGroupAndRemarkList.Value.Count > 0 Then
                For Each remark In remarkGroupAndRemarkList.Value
                    remark.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.DirectoryServiceObjectRestrictions, RemarkProperty.DirectoryServiceAttributeRestrictions})
                Next

                remarkGroupAndRemarkList.Key.Remarks.Store()
            Else
                remarkGroupAndRemarkList.Key.MarkAsPendingForPublication()
            End If
        Next
    End Sub

#End Region

#Region "Persistency methods"

    ''' <summary>
    ''' Unlike Edit, this stores the source and clears the flag without notifying referencing remark
    ''' groups.
    ''' </summary>
    Friend Overloads Sub Add(ByVal provider As IDataProvider)
        provider.AddDirectoryService(Me)
        ResetPublicationNeed()
        MarkAsLoaded()
    End Sub

    Friend Overloads Sub Edit(ByVal provider As IDataProvider)
        ' Must run before ResetPublicationNeed, because MarkReferencingObjects returns early once
        ' the flag is cleared.
        MarkReferencingObjects()

        provider.EditDirectoryService(Me)
        ResetPublicationNeed()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Leaves the publication flag and referencing objects as they are.
    ''' </summary>
    Friend Overloads Sub Remove(ByVal provider As IDataProvider)
        provider.RemoveDirectoryService(Me)
        MarkAsDeleted()
    End Sub

#End Region

    ''' <summary>
    ''' Dropping the attribute cache here means the next GetAttributeNames call reads with the new
    ''' connection settings.
    ''' </summary>
    Protected Sub SetPublicationNeed()
        _needsPublication = True

        _attributeNames = Nothing
    End Sub

    Protected Sub ResetPublicationNeed()
        _needsPublication = False
    End Sub

    Private Shared Function OnAcceptAllCertificatesCallback(connection As LdapConnection, certificate As X509Certificate) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only the SSL, certificate and submit flags are reset; server, port and credentials stay
    ''' Nothing.
    ''' </summary>
    Private Sub SetDefaultValues()
        _useSSL = False
        _ignoreCertificateErrors = False
        _submitDirectoryServiceInformationToClients = False

        MarkAsNew()
    End Sub
End Class
