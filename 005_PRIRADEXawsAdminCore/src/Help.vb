Imports System.ComponentModel
''' <summary>
''' Builds help addresses of the form relocator/topic/version/language and opens them with the
''' default handler for the address.
''' </summary>
Public Class Help
    ''' <summary>
    ''' First segment of every generated address. It has no trailing slash because GenerateHelpLink
    ''' inserts the separators itself, so adding one here would put a double slash into every link.
    ''' </summary>
    Const URL_RELOCATOR_ADDRESS = "https://go.vendor.example"
    ''' <summary>
    ''' Cached version segment in Major.Minor form. It stays Nothing until the first
    ''' GenerateHelpLink call fills it, and because it is Shared, every later call in the process
    ''' reuses the same text.
    ''' </summary>
    Private Shared _version As String
    ''' <summary>
    ''' Each member's Description text is the topic segment of the address. Changing that text sends
    ''' the member to a different help page, while renaming the member does not. Undefined has no
    ''' Description and is never put into an address.
    ''' </summary>
    Enum HelpLinkType
        ''' <summary>
        ''' As the first member, Undefined has the value 0. That is also what an unassigned
        ''' HelpLinkType field or variable holds, so such a value reaches GenerateHelpLink as
        ''' Undefined and opens the documentation topic.
        ''' </summary>
        Undefined
        <Description("remark-general")> RemarkGeneral
        <Description("remark-appereance")> RemarkAppereance
        <Description("remark-warning")> RemarkWarning
        <Description("remark-status-updates")> RemarkStatusUpdates
        <Description("remark-resolve-message")> RemarkResolveMessage
        <Description("remark-applications")> RemarkApplications
        <Description("remark-network")> RemarkNetwork
        <Description("remark-directory-service-objects")> RemarkDirectoryServiceObjects
        <Description("remark-directory-service-attributes")> RemarkDirectoryServiceAttributes
        ''' <summary>
        ''' The topics do not follow one pattern: some carry an aws- prefix and others do not. The
        ''' topic must therefore be taken from the Description text and cannot be derived from the
        ''' member name.
        ''' </summary>
        <Description("aws-remark-registry")> RemarkRegistry
        <Description("aws-remark-external-recipients")> RemarkExternalRecipients
        <Description("remark-extended")> RemarkExtended
        <Description("remark-import-directory-service-objects")> RemarkImportDirectoryServiceObjects
        <Description("static-remarks")> StaticRemarks
        <Description("global-restrictions")> GlobalRestrictions
        <Description("directory-service-browser")> DirectoryServiceBrowser
        <Description("directory-service-attribute")> DirectoryServiceAttribute
        <Description("directory-service-attribute-group")> DirectoryServiceAttributeGroup
        <Description("preview")> Preview
        <Description("hyperlinks")> Hyperlinks
        <Description("multilingual-remarks")> MultilingualRemarks
        <Description("application")> Application
        <Description("aws-application-general")> ApplicationGeneral
        <Description("aws-application-processes")> ApplicationProcesses
        <Description("aws-application-window-captions")> ApplicationWindowCaptions
        <Description("application-group")> ApplicationGroup
        <Description("remark-group")> RemarkGroup
        <Description("settings")> Settings
        <Description("settings-preview")> SettingsPreview
        <Description("aws-settings-external-recipients")> SettingsExternalRecipients
        <Description("settings-e-mail")> SettingsEmail
        <Description("aws-settings-microsoft-teams")> SettingsMicrosoftTeams
        <Description("settings-directory-services")> SettingsDirectoryServices
        <Description("aws-settings-proxy")> SettingsWebProxy
        <Description("unlock-request")> UnlockRequest
        <Description("unlock-request-received")> UnlockRequestReceived
        <Description("aws-notify-external-recipients")> NotifyExternalRecipients
        <Description("email-address")> EmailAddress
        <Description("email-address-group")> EmailAddressGroup
        <Description("remark-templates")> RemarkTemplates
        <Description("remark-templates-from-remark")> RemarkTemplateFromRemark
        <Description("remark-templates-to-remark")> RemarkTemplateToRemark
        <Description("remark-shift-start-time")> RemarkShiftStartTime
        <Description("network-address")> NetworkAddress
        <Description("network-address-group")> NetworkAddresGroup
        <Description("documentation")> Documentation
        <Description("remark-group-properties")> RemarkGroupProperties
        <Description("remark-group-publishing-locations")> RemarkGroupPublishingLocations
        <Description("remark-group-client-properties")> RemarkGroupClientProperties
        ''' <summary>
        ''' Here the member name and the topic use different words: RemarkGroupRemarkSettings maps
        ''' to a topic about message settings, and MobileRemarkGroupRemarkSettings further down does
        ''' the same.
        ''' </summary>
        <Description("aws-remark-group-message-settings")> RemarkGroupRemarkSettings
        <Description("aws-remark-group-encryption")> RemarkGroupEncryption
        <Description("remark-group-extended")> RemarkGroupExtended
        <Description("publish-file-endpoint")> PublishFileEndpoint
        <Description("mobile-publish-file-endpoint")> MobilePublishFileEndpoint
        <Description("publish-ftp-endpoint")> PublishFtpEndpoint
        <Description("mobile-publish-ftp-endpoint")> MobilePublishFtpEndpoint
        <Description("publish-webdav-endpoint")> PublishWebDavEndpoint
        <Description("mobile-publish-webdav-endpoint")> MobilePublishWebDavEndpoint
        <Description("aws-azureblobstorage-endpoint")> PublishAzureBlobStorageEndpoint
        <Description("aws-mongodbatlas-endpoint")> PublishMongoDbAtlasEndpoint
        <Description("reading-confirmation-refresh")> ReadingConfirmationRefresh
        <Description("mobile-remark-group-general")> MobileRemarkGroupGeneral
        <Description("mobile-remark-group-publication")> MobileRemarkGroupPublication
        <Description("aws-mobile-remark-group-message-settings")> MobileRemarkGroupRemarkSettings
        <Description("mobile-remark-group-extended")> MobileRemarkGroupExtended
        <Description("mobile-remark-general")> MobileRemarkGeneral
        <Description("mobile-remark-appereance")> MobileRemarkAppereance
        <Description("mobile-remark-status-updates")> MobileRemarkStatusUpdates
        <Description("mobile-remark-resolve-message")> MobileRemarkResolveMessage
        <Description("mobile-remark-categories")> MobileRemarkCategories
        <Description("mobile-remark-registration-options")> MobileRemarkRegistrationOptions
        <Description("mobile-remark-extended")> MobileRemarkExtended
        <Description("mobile-remark-group-domain-registration")> MobileRemarkGroupDomainRegistration
        <Description("mobile-remark-group-domain-verification")> MobileRemarkGroupDomainVerification
        <Description("remark-group-type-selection")> RemarkGroupTypeSelection
        <Description("mobile-category")> MobileCategory
        <Description("mobile-category-group")> MobileCategoryGroup
        <Description("video-tutorial")> VideoTutorial
        <Description("mobile-remark-group-code-registration")> MobileRemarkGroupCodeRegistration
        <Description("mobile-remark-group-registration-options")> MobileRemarkGroupRegistrationOptions
        ''' <summary>
        ''' These three directory-source topics share the aws-add-...-source form and differ only in
        ''' the middle word.
        ''' </summary>
        <Description("aws-add-active-directory-source")> AddActiveDirectorySource
        <Description("aws-add-azure-active-directory-source")> AddAzureActiveDirectorySource
        <Description("aws-add-e-directory-source")> AddEDirectorySource
        <Description("aws-mobile-device-subscriptions")> DeviceSubscriptions
        <Description("aws-mobile-category-subscriptions")> CategorySubscriptions
        <Description("aws-desktop-remark-resolved-ahead-of-schedule")> DesktopRemarkResolvedAheadOfSchedule
        <Description("aws-mobile-remark-resolved-ahead-of-schedule")> MobileRemarkResolvedAheadOfSchedule
        <Description("aws-publishing-desktop-remarkgroup")> PublishDesktopRemarkGroup
        <Description("aws-publishing-mobile-remarkgroup")> PublishMobileRemarkGroup
        <Description("aws-registry-entry")> RegistryEntry
        <Description("aws-registry-group")> RegistryGroup
        <Description("aws-certificate-encryption-setup")> CertificateEncryptionSetup
        ''' <summary>
        ''' These four clean-up topics share one long prefix and differ only in their final words,
        ''' so a typo near the end of one sends it to a sibling's page or to none.
        ''' </summary>
        <Description("aws-cleanup-mobile-devices-registered-by-mail-domain-selection")> CleanUpMobileDevicesRegisteredByMailDomainSelection
        <Description("aws-cleanup-mobile-devices-registered-by-mail-directory-service-selection")> CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelection
        <Description("aws-cleanup-mobile-devices-registered-by-mail-device-selection")> CleanUpMobileDevicesRegisteredByMailDeviceSelection
        <Description("aws-cleanup-mobile-devices-registered-by-mail-directory-service-search-settings")> CleanUpMobileDevicesRegisteredByMailDirectoryServiceSearchSettings
        <Description("aws-desktop-remark-datetime-variable")> DesktopRemarkDateTimeVariable
        <Description("aws-mobile-remark-datetime-variable")> MobileRemarkDateTimeVariable
        ''' <summary>
        ''' This member's name speaks of publishing, while its topic names a desktop remark group
        ''' endpoint. Only the Description text decides which page opens.
        ''' </summary>
        <Description("aws-desktop-remark-group-firebase-realtime-database-endpoint")> PublishFirebaseRealtimeDatabaseEndpoint
        <Description("aws-microsoft-teams-channel")> MicrosoftTeamsChannel
        <Description("aws-microsoft-teams-group")> MicrosoftTeamsGroup
        <Description("aws-microsoft-teams-workflow-setup")> SetUpMicrosoftTeamsWorkflow
    End Enum
    ''' <summary>
    ''' Any exception from starting the handler is caught and dropped, so the caller never learns
    ''' whether the page opened.
    ''' </summary>
    Public Shared Sub ShowHelp(linkType As HelpLinkType)
        ' The address is passed to Process.Start as the file name, so the system's registered
        ' handler for that kind of address opens it, rather than a specific program being
        ' launched.
        Try
            ' GenerateHelpLink runs inside the Try, so a failure while building the address is
            ' swallowed as well, not only a failure to start the handler.
            Process.Start(GenerateHelpLink(linkType))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only the major and minor parts form the version segment, so every build of one minor release
    ''' shares the same help pages. An application version of 4.2.1234.0 gives 4.2.
    ''' </summary>
    Public Shared Function GenerateHelpLinkApplicationVersion() As String
        Dim version = My.Application.Info.Version
        ' Major and Minor are integers and are written without padding. Version 10.3 gives 10.3,
        ' and 1.0 stays 1.0 rather than collapsing to 1.
        Return String.Format("{0}.{1}", version.Major, version.Minor)
    End Function
    ''' <summary>
    ''' Joins four segments with slashes: the relocator address, the topic from the member's
    ''' Description, the cached version and the UI language. For SettingsEmail, version 4.2 and a
    ''' fr-FR UI culture, the result is the relocator address followed by /settings-e-mail/4.2/fr.
    ''' Callers that need only the text and not the opened page can call this directly instead of
    ''' ShowHelp.
    ''' </summary>
    Public Shared Function GenerateHelpLink(linkType As HelpLinkType) As String
        ' Undefined falls back to the general documentation topic rather than producing an address
        ' without a topic.
        If linkType = HelpLinkType.Undefined Then
            ' The parameter is passed by value, so reassigning it changes only this call's copy,
            ' and the caller's variable keeps Undefined.
            linkType = HelpLinkType.Documentation
        End If
        ' The version is read once and kept in the shared field for the rest of the process. An
        ' empty result is read again on the next call.
        If String.IsNullOrEmpty(_version) Then
            ' This is the only assignment to the shared field, so the version segment is computed
            ' lazily on the first link built rather than when the class is first used for
            ' something else.
            _version = GenerateHelpLinkApplicationVersion()
        End If
        ' The language segment follows the UI culture of the calling thread. A thread running with
        ' de-DE yields "de", and the invariant culture yields "iv".
        Return String.Format("{0}/{1}/{2}/{3}", URL_RELOCATOR_ADDRESS, linkType.Description, _version, System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName)
    End Function
End Class
