' Loads the administration settings from a data provider and keeps them as one storable unit.
' LoadSettings fetches five settings objects from the provider, takes the shared directory service
' source list, and subscribes to the Modified event of each, turning any change into this object's
' modified state. Store writes all of them back and marks the whole loaded again. Instance lazily
' creates and loads one shared Settings for the current provider type. Proxy settings sit in a
' shared field that ProxySettingsInstance can also fill, so the last loader wins.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' The core settings of the Administration Interface.
''' </summary>
Public Class Settings
    Inherits ObjectBase
    Implements IDisposable, IStorable

    ''' <summary>
    ''' Resolved once in the constructor from the provider type. Every load and store goes through
    ''' it, while directory service sources come from their own global list.
    ''' </summary>
    Private ReadOnly _provider As IDataProvider

    Private _externalRecipientSettings As ExternalRecipientSettings
    Private _emailSettings As EmailSettings
    Private _microsoftTeamsSettings As MicrosoftTeamsSettings
    Private _defaultDirectoryServiceSettings As DefaultDirectoryServiceSettings
    Private _directoryServices As DirectoryServiceSources

    ''' <summary>
    ''' The settings that define which objects are external.
    ''' </summary>
    Public ReadOnly Property ExternalRecipientSettings As ExternalRecipientSettings
        Get
            Return _externalRecipientSettings
        End Get
    End Property

    ''' <summary>
    ''' The Email settings.
    ''' </summary>
    Public ReadOnly Property EmailSettings As EmailSettings
        Get
            Return _emailSettings
        End Get
    End Property

    ''' <summary>
    ''' The Microsoft Teams settings.
    ''' </summary>
    Public ReadOnly Property MicrosoftTeamsSettings As MicrosoftTeamsSettings
        Get
            Return _microsoftTeamsSettings
        End Get
    End Property

    ''' <summary>
    ''' The default settings for Directory Service.
    ''' </summary>
    Public ReadOnly Property DefaultDirectoryServiceSettings As DefaultDirectoryServiceSettings
        Get
            Return _defaultDirectoryServiceSettings
        End Get
    End Property

    ''' <summary>
    ''' The Directory Services.
    ''' </summary>
    Public ReadOnly Property DirectoryServices As DirectoryServiceSources
        Get
            Return _directoryServices
        End Get
    End Property

    ''' <summary>
    ''' The Proxy Settings.
    ''' </summary>
    Public ReadOnly Property ProxySettings As ProxySettings
        Get
            ' The instance property returns the shared field, so its value is whatever the latest
            ' LoadSettings or ProxySettingsInstance stored there.
            Return _proxySettings
        End Get
    End Property

    Private Shared _proxySettings As ProxySettings

    ''' <summary>
    ''' The Configuration Instance.
    ''' </summary>
    Public Shared ReadOnly Property Instance As Settings
        Get
            ' Created on first access with the current provider's type and loaded at once. Later
            ' accesses return the same object even if the current provider changes.
            If _settings Is Nothing Then
                _settings = New Settings(Data.Provider.GetCurrentProvider.Type)
                _settings.LoadSettings()
            End If
            Return _settings
        End Get
    End Property

    Private Shared _settings As Settings

    ''' <summary>
    ''' The Proxy Settings Instance.
    ''' </summary>
    Public Shared ReadOnly Property ProxySettingsInstance As ProxySettings
        Get
            ' This fetches directly from the current provider only if no Settings has loaded proxy
            ' settings yet. A later LoadSettings replaces the field.
            If _proxySettings Is Nothing Then _proxySettings = Data.Provider.GetCurrentProvider.GetProxySettings()
            Return _proxySettings
        End Get
    End Property

    ''' <summary>
    ''' The currently available languages for the UI of the aws Administration Interface.
    ''' </summary>
    Public Shared ReadOnly Property AvailableUILanguages As HashSet(Of Globalization.CultureInfo)
        Get
            ' Built once with the neutral cultures "de" and "en". The same mutable set is returned
            ' each time, so entries added by a caller are seen by every caller.
            If _availableUILanguages Is Nothing Then
                _availableUILanguages = New HashSet(Of Globalization.CultureInfo)
                _availableUILanguages.Add(New Globalization.CultureInfo("de"))
                _availableUILanguages.Add(New Globalization.CultureInfo("en"))
            End If
            Return _availableUILanguages
        End Get
    End Property
    Private Shared _availableUILanguages As HashSet(Of Globalization.CultureInfo)

    Public Sub New(providerType As Provider.ProviderType)
        ' Only the provider is resolved here. Every settings property stays Nothing until
        ' LoadSettings runs.
        _provider = Data.Provider.GetProvider(providerType)
    End Sub

    Friend Sub LoadSettings()
        ' Each object is fetched before its handler is attached, and MarkAsLoaded comes last, so
        ' loading itself leaves the settings unmodified.
        _externalRecipientSettings = _provider.GetExternalRecipientSettings()
        AddHandler _externalRecipientSettings.Modified, AddressOf ExternalRecipientSettingsChanged

        _emailSettings = _provider.GetEmailSettings()
        AddHandler _emailSettings.Modified, AddressOf EmailSettingsChanged

        _microsoftTeamsSettings = _provider.GetMicrosoftTeamsSettings()
        AddHandler _microsoftTeamsSettings.Modified, AddressOf MicrosoftTeamsSettingsChanged

        _defaultDirectoryServiceSettings = _provider.GetDefaultDirectoryServiceSettings()
        AddHandler _defaultDirectoryServiceSettings.Modified, AddressOf DefaultDirectoryServiceSettingsChanged

        _directoryServices = DirectoryServiceSources.List
        AddHandler _directoryServices.Modified, AddressOf DirectoryServicesChanged

        _proxySettings = _provider.GetProxySettings()
        AddHandler _proxySettings.Modified, AddressOf ProxySettingsChanged

        MarkAsLoaded()
    End Sub

    Private Sub ExternalRecipientSettingsChanged(ByVal sender As IPersistenceStatus)
        MarkAsModified()
    End Sub

    Private Sub EmailSettingsChanged(ByVal sender As IPersistenceStatus)
        MarkAsModified()
    End Sub

    Private Sub MicrosoftTeamsSettingsChanged(ByVal sender As IPersistenceStatus)
        MarkAsModified()
    End Sub

    Private Sub DefaultDirectoryServiceSettingsChanged(ByVal sender As IPersistenceStatus)
        MarkAsModified()
    End Sub

    Private Sub DirectoryServicesChanged(ByVal sender As IPersistenceStatus)
        ' When the source list reports a change, each source needing publication marks every
        ' remark group referencing it as pending for publication. The attributes referencing it
        ' also mark their referencing objects. Only then is the settings object marked modified.
        For Each currentDirectoryServiceSource In _directoryServices.Values
            If currentDirectoryServiceSource.NeedsPublication Then
                For Each currentRemarkGroup In RemarkGroups.List.GetRemarkGroupsReferencingTo(currentDirectoryServiceSource, False, False)
                    currentRemarkGroup.MarkAsPendingForPublication()
                Next
                For Each currentAttribute In Attributes.List.GetAttributesReferencingTo(currentDirectoryServiceSource)
                    currentAttribute.MarkReferencingObjects(True)
                Next
            End If
        Next
        MarkAsModified()
    End Sub

    Private Sub ProxySettingsChanged(ByVal sender As IPersistenceStatus)
        MarkAsModified()
    End Sub

#Region "IDisposable Support"

    Private _disposedValue As Boolean ' Dient zur Erkennung überflüssiger Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Handlers are detached only on an explicit Dispose. The flag makes repeated calls no-ops.
        If Not Me._disposedValue Then
            If disposing Then
                RemoveHandler _externalRecipientSettings.Modified, AddressOf ExternalRecipientSettingsChanged
                RemoveHandler _emailSettings.Modified, AddressOf EmailSettingsChanged
                RemoveHandler _microsoftTeamsSettings.Modified, AddressOf MicrosoftTeamsSettingsChanged
                RemoveHandler _defaultDirectoryServiceSettings.Modified, AddressOf DefaultDirectoryServiceSettingsChanged
                RemoveHandler _directoryServices.Modified, AddressOf DirectoryServicesChanged
                RemoveHandler _proxySettings.Modified, AddressOf ProxySettingsChanged
            End If
        End If
        Me._disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode oben in der Methode Dispose(disposing As Boolean) ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "IStorable Support"

    Public Sub Store() Implements IStorable.Store
        ' Every part is written on each Store, not just the changed ones. Directory services
        ' persist through their own list. MarkAsLoaded runs last, after all writes.
        _provider.EditExternalRecipientSettings(_externalRecipientSettings)
        _provider.EditEmailSettings(_emailSettings)
        _provider.EditMicrosoftTeamsSettings(_microsoftTeamsSettings)
        _provider.EditDefaultDirectoryServiceSettings(_defaultDirectoryServiceSettings)
        _directoryServices.Store()
        _provider.EditProxySettings(_proxySettings)
        MarkAsLoaded()
    End Sub

#End Region

End Class
