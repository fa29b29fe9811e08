' Holds in-memory state shared across the process: alternative credentials per directory service
' source, Active Directory sources keyed by name, the user's current Active Directory source and
' categorization hierarchies keyed by Guid. Callers reach everything through Instance. Most
' members are created on first read rather than up front.
Imports PRIRADEX.Shared.Models.Identity
Imports PRIRADEX.Shared.Models.Imports.ActiveDirectory
Public Class TemporarySettings

#Region "Declarations"
    ''' <summary>
    ''' Backing field for Instance; stays Nothing until Instance is first read.
    ''' </summary>
    Private Shared _settings As TemporarySettings

    Private _alternativeDirectoryServiceCredentials As Dictionary(Of IDirectoryServiceSource, DirectoryServiceCredentials)
    Private _activeDirectorySourcesCache As Dictionary(Of String, ActiveDirectorySource)
    Private _userCurrentActiveDirectorySource As ActiveDirectorySource
    Private _CategorizationHierarchyCache As Dictionary(Of Guid, CategorizationHierarchy)
#End Region

#Region "Properties"
    Public Shared ReadOnly Property Instance() As TemporarySettings
        Get
            ' The first read creates the object, and every later read returns that same one, so
            ' all callers see the same caches.
            If _settings Is Nothing Then
                _settings = New TemporarySettings
            End If
            Return _settings
        End Get
    End Property
    Public ReadOnly Property AlternativeDirectoryServiceCredentials As Dictionary(Of IDirectoryServiceSource, DirectoryServiceCredentials)
        Get
            If _alternativeDirectoryServiceCredentials Is Nothing Then
                _alternativeDirectoryServiceCredentials = New Dictionary(Of IDirectoryServiceSource, DirectoryServiceCredentials)
            End If
            Return _alternativeDirectoryServiceCredentials
        End Get
    End Property
    Public ReadOnly Property ActiveDirectorySourcesCache As Dictionary(Of String, ActiveDirectorySource)
        Get
            If _activeDirectorySourcesCache Is Nothing Then
                ' Keys ignore case, so "Corp" and "CORP" find the same entry.
                _activeDirectorySourcesCache = New Dictionary(Of String, ActiveDirectorySource)(StringComparer.OrdinalIgnoreCase)
            End If
            Return _activeDirectorySourcesCache
        End Get
    End Property
    ''' <summary>
    ''' Get a record each on order to have single source of update
    ''' to prevent updating version number that should be the same
    ''' </summary>
    ''' <value>Current active Directory Source</value>
    Public ReadOnly Property UserCurrentActiveDirectorySource As ActiveDirectorySource
        Get
            ' Filled once from UserDefault, then the same object is returned on every read,
            ' because the property has no setter.
            If _userCurrentActiveDirectorySource Is Nothing Then
                _userCurrentActiveDirectorySource = ActiveDirectorySource.UserDefault()
            End If
            Return _userCurrentActiveDirectorySource
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other caches, this one is created in the constructor, so it is never Nothing.
    ''' </summary>
    Public ReadOnly Property CategorizationHierarchyCache As Dictionary(Of Guid, CategorizationHierarchy)
        Get
            Return _CategorizationHierarchyCache
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Private, so Instance is the only way to obtain an object.
    ''' </summary>
    Private Sub New()
        _CategorizationHierarchyCache = New Dictionary(Of Guid, CategorizationHierarchy)
    End Sub
#End Region

End Class
