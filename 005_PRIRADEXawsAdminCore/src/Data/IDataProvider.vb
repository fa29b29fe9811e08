' Defines the Friend contract for the store behind the admin application. It covers settings,
' directory services, applications, remarks and their groups, templates, libraries, Teams channels
' and directory favorites, plus members for the data source's own lifecycle. Settings are read and
' written as whole objects. Most other kinds come as a list getter with Add, Edit and Remove
' members that take the same object type. Lifecycle members cover existence, creation,
' initialization, version checks, updating, backup and restore, locking with unlock requests,
' change notification and transactions. Many getters have a matching LastUpdate member that
' returns a String per item, per group or per collection.
Imports PRIRADEX.aws.Admin.Core.Data.Delegates
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core.Services.UpdateService

Namespace Data
    Friend Interface IDataProvider

        ''' <summary>
        ''' Identifies the implementing provider by a Provider.ProviderType value rather than by its
        ''' runtime type.
        ''' </summary>
        ReadOnly Property Type As Provider.ProviderType

#Region " Application Information "

        ''' <summary>
        ''' Only getter in this region and it has no matching setter; UpdateApplicationInformation
        ''' below takes no argument, so the caller passes in nothing to write.
        ''' </summary>
        Function GetStartupApplicationInformation() As StartupApplicationInformation

        Sub UpdateApplicationInformation()

#End Region

#Region " Settings "

        ''' <summary>
        ''' Each settings kind is a single object with no Add or Remove. The getter returns it and
        ''' the paired Edit takes it back whole, so changing one field means reading, modifying and
        ''' passing back the full object.
        ''' </summary>
        Function GetExternalRecipientSettings() As ExternalRecipientSettings
        Sub EditExternalRecipientSettings(ByVal externalRecipientSettings As ExternalRecipientSettings)

        Function GetEmailSettings() As EmailSettings
        Sub EditEmailSettings(ByVal emailSettings As EmailSettings)

        Function GetMicrosoftTeamsSettings() As MicrosoftTeamsSettings
        Sub EditMicrosoftTeamsSettings(ByVal microsoftTeamsSettings As MicrosoftTeamsSettings)

        Function GetDefaultDirectoryServiceSettings() As DefaultDirectoryServiceSettings
        Sub EditDefaultDirectoryServiceSettings(ByVal defaultDirectoryServiceSettings As DefaultDirectoryServiceSettings)

        Function GetProxySettings() As ProxySettings
        Sub EditProxySettings(ByVal proxySettings As ProxySettings)

#End Region

#Region " Directory Service "

        ''' <summary>
        ''' Sources are exposed through the IDirectoryServiceSource interface, so one list can hold
        ''' different source kinds; Add, Edit and Remove take the source object itself rather than
        ''' an id.
        ''' </summary>
        Function GetDirectoryServices() As List(Of IDirectoryServiceSource)
        Sub AddDirectoryService(ByVal source As IDirectoryServiceSource)
        Sub EditDirectoryService(ByVal source As IDirectoryServiceSource)
        Sub RemoveDirectoryService(ByVal source As IDirectoryServiceSource)

#End Region

#Region " Applications "

        ''' <summary>
        ''' Applications and application groups follow the common pattern of a list getter plus Add,
        ''' Edit and Remove, each taking the full object.
        ''' </summary>
        Function GetApplications() As List(Of Application)
        Sub AddApplication(ByVal application As Application)
        Sub EditApplication(ByVal application As Application)
        Sub RemoveApplication(ByVal application As Application)

        Function GetApplicationGroups() As List(Of ApplicationGroup)
        Sub AddApplicationGroup(ByVal applicationGroup As ApplicationGroup)
        Sub EditApplicationGroup(ByVal applicationGroup As ApplicationGroup)
        Sub RemoveApplicationGroup(ByVal applicationGroup As ApplicationGroup)

#End Region

#Region " Remarks "

#Region " Default Remarks "

        ''' <summary>
        ''' Remarks are looked up within a group: GetRemark takes the RemarkGroup object plus the
        ''' remark's Guid, while the impact and LastUpdate getters below take the group's Guid
        ''' instead of the object.
        ''' </summary>
        Function GetRemark(ByVal remarkGroup As RemarkGroup, ByVal remarkId As Guid) As Remark
        Function GetRemarks(ByVal locationRef As RemarkGroup) As List(Of Remark)
        ''' <summary>
        ''' Removed and archived remarks are sets kept apart from active ones, each read per group.
        ''' </summary>
        Function GetRemovedRemarks(ByVal locationRef As RemarkGroup) As List(Of Remark)
        Function GetArchivedRemarks(ByVal locationRef As RemarkGroup) As List(Of Remark)

        Function GetRemarkImpact(ByVal remarkGroupId As Guid, ByVal remarkId As Guid) As RemarkImpact
        Function GetRemarkLastUpdate(ByVal remarkGroupId As Guid, ByVal remarkId As Guid) As String

        ''' <summary>
        ''' Each of the three sets (active, removed, archived) has its own Add, Edit and Remove, and
        ''' no single member moves a remark between sets, so a move takes a Remove from one set and
        ''' an Add to another.
        ''' </summary>
        Sub AddRemark(ByVal remark As Remark)
        Sub EditRemark(ByVal remark As Remark)
        Sub RemoveRemark(ByVal remark As Remark)
        Sub AddRemovedRemark(ByVal remark As Remark)
        Sub EditRemovedRemark(ByVal remark As Remark)
        Sub RemoveRemovedRemark(ByVal remark As Remark)
        Sub AddArchivedRemark(ByVal remark As Remark)
        Sub EditArchivedRemark(ByVal remark As Remark)
        Sub RemoveArchivedRemark(ByVal remark As Remark)

        ''' <summary>
        ''' Takes the group id and a RemarkImpact but no remark id, unlike GetRemarkImpact; the
        ''' mobile variant below sits in this region with the same signature.
        ''' </summary>
        Sub EditRemarkImpact(ByVal remarkGroupId As Guid, ByVal remarkImpact As RemarkImpact)
        Sub EditMobileRemarkImpact(ByVal remarkGroupId As Guid, ByVal remarkImpact As RemarkImpact)

        ''' <summary>
        ''' Gives one LastUpdate String for the impacts of a whole group, beside the per-remark
        ''' GetRemarkLastUpdate.
        ''' </summary>
        Function GetRemarkImpactsLastUpdate(ByVal remarkGroupId As Guid) As String

        'Exported Remarks.
        Function GetRemarkExportedExternalFragments(ByVal remarkIdPerRemarkGroup As Dictionary(Of Guid, HashSet(Of Guid))) As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup)
        ''' <summary>
        ''' Takes many group ids at once and returns a String per group, keyed by group Guid. The
        ''' request map of the fragments getter above keys HashSets of remark ids by group id, so a
        ''' remark id listed twice for a group collapses into one entry; for example, {g1: {r1, r2}}
        ''' asks for two remarks in group g1.
        ''' </summary>
        Function GetRemarkExportedExternalFragmentsLastUpdate(ByVal remarkGroupIds As IEnumerable(Of Guid)) As Dictionary(Of Guid, String)
        ''' <summary>
        ''' Takes the same Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup) shape that the
        ''' fragments getter returns, so a caller can read fragments, change them and pass the
        ''' dictionary back.
        ''' </summary>
        Sub EditExportedRemarkFragments(ByVal remarkFragmentsPerRemarkGroup As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup))


#End Region

        ''' <summary>
        ''' Remark groups are handled as whole objects; the parameter named location is of type
        ''' RemarkGroup.
        ''' </summary>
        Function GetRemarkGroups() As List(Of RemarkGroup)
        Sub AddRemarkGroup(ByVal location As RemarkGroup)
        Sub EditRemarkGroup(ByVal location As RemarkGroup)
        Sub RemoveRemarkGroup(ByVal location As RemarkGroup)

        ''' <summary>
        ''' The publication date comes from the caller, so one date can be stamped on every remark
        ''' passed in the batch.
        ''' </summary>
        Sub MarkRemarksAsPublished(ByVal remarkGroup As RemarkGroup, ByVal remarks As IEnumerable(Of Remark), ByVal publicationDate As Date)
        ''' <summary>
        ''' Accepts a RemarkGroupBase rather than a RemarkGroup, and takes who published it through
        ''' publishedBy, along with the endpoint and the caller's date.
        ''' </summary>
        Sub MarkEndPointAsPublished(ByVal remarkGroup As RemarkGroupBase, ByVal endpoint As Endpoints.PublishEndpoint, ByVal publishedBy As String, ByVal publicationDate As Date)
        Function GetRemarkGroupLastUpdate(ByVal remarkGroupId As Guid) As String
        ''' <summary>
        ''' Fetches one group by Guid, unlike GetRemarkGroups, which returns a list;
        ''' GetRemarkGroupLastUpdate above gives that group's String value for the same id.
        ''' </summary>
        Function LoadRemarkGroup(ByVal remarkGroupId As Guid) As RemarkGroup

#End Region

#Region " Remark Templates "

        ''' <summary>
        ''' Templates form a tree: GetRemarkTemplates returns a single RemarkTemplateFolder instead
        ''' of a list, and single templates can also be fetched by Guid.
        ''' </summary>
        Function GetRemarkTemplate(ByVal id As Guid) As RemarkTemplate
        Function GetRemarkTemplates() As RemarkTemplateFolder

        ''' <summary>
        ''' LastUpdate exists both per template, by id, and for the whole template collection.
        ''' </summary>
        Function GetRemarkTemplateLastUpdate(ByVal id As Guid) As String
        Function GetRemarkTemplatesLastUpdate() As String

        ''' <summary>
        ''' Adding a template or a folder requires the parent folder it goes into.
        ''' </summary>
        Sub AddRemarkTemplate(ByVal template As RemarkTemplate, ByVal parentTemplateFolder As RemarkTemplateFolder)
        ''' <summary>
        ''' Passes a RemarkTemplatePropertyCollection of modified properties alongside the template,
        ''' unlike the other Edit members, which take only the object.
        ''' </summary>
        Sub EditRemarkTemplate(ByVal template As RemarkTemplate, ByVal modifiedProperties As RemarkTemplatePropertyCollection)
        Sub RemoveRemarkTemplate(ByVal template As RemarkTemplate)

        Sub AddRemarkTemplateFolder(ByVal templateFolder As RemarkTemplateFolder, ByVal parentTemplateFolder As RemarkTemplateFolder)
        Sub EditRemarkTemplateFolder(ByVal templateFolder As RemarkTemplateFolder)
        Sub RemoveRemarkTemplateFolder(ByVal templateFolder As RemarkTemplateFolder)

        ''' <summary>
        ''' Returns a Boolean for a template key and takes one template as the exception to the
        ''' check.
        ''' </summary>
        Function CheckRemarkTemplateKey(ByVal remarkTemplateKey As String, ByVal exceptRemarkTemplate As RemarkTemplate) As Boolean

#End Region

#Region " Standalone Remarks "

        ''' <summary>
        ''' Standalone remarks belong to no group, so they are fetched, and their LastUpdate is
        ''' read, by remark Guid alone.
        ''' </summary>
        Function GetStandaloneRemark(ByVal remarkId As Guid) As StandaloneRemark
        Function GetStandaloneRemarks() As List(Of StandaloneRemark)

        Sub AddStandaloneRemark(ByVal remark As StandaloneRemark)
        Sub EditStandaloneRemark(ByVal remark As StandaloneRemark)
        Sub RemoveStandaloneRemark(ByVal remark As StandaloneRemark)

        Function GetStandaloneRemarkLastUpdate(ByVal remarkId As Guid) As String
        Function GetStandaloneRemarksLastUpdate() As String

#End Region

#Region " Mobile Remarks "

        ''' <summary>
        ''' Mobile remarks mirror the default remark members with MobileRemark and MobileRemarkGroup
        ''' types, including active, removed and archived sets; their impact edit is
        ''' EditMobileRemarkImpact in the default region.
        ''' </summary>
        Function GetMobileRemark(ByVal remarkGroup As MobileRemarkGroup, ByVal remarkId As Guid) As MobileRemark
        Function GetMobileRemarks(ByVal locationRef As MobileRemarkGroup) As List(Of MobileRemark)
        Function GetRemovedMobileRemarks(ByVal locationRef As MobileRemarkGroup) As List(Of MobileRemark)
        Function GetArchivedMobileRemarks(ByVal locationRef As MobileRemarkGroup) As List(Of MobileRemark)

        Function GetMobileRemarkImpact(ByVal remarkGroupId As Guid, ByVal remarkId As Guid) As RemarkImpact
        Function GetMobileRemarkLastUpdate(ByVal remarkGroupId As Guid, ByVal remarkId As Guid) As String

        Sub AddMobileRemark(ByVal remark As MobileRemark)
        Sub EditMobileRemark(ByVal remark As MobileRemark)
        Sub RemoveMobileRemark(ByVal remark As MobileRemark)
        Sub AddRemovedMobileRemark(ByVal remark As MobileRemark)
        Sub EditRemovedMobileRemark(ByVal remark As MobileRemark)
        Sub RemoveRemovedMobileRemark(ByVal remark As MobileRemark)
        Sub AddArchivedMobileRemark(ByVal remark As MobileRemark)
        Sub EditArchivedMobileRemark(ByVal remark As MobileRemark)
        Sub RemoveArchivedMobileRemark(ByVal remark As MobileRemark)

        Function GetMobileRemarkGroups() As List(Of MobileRemarkGroup)
        Sub AddMobileRemarkGroup(ByVal location As MobileRemarkGroup)
        Sub EditMobileRemarkGroup(ByVal location As MobileRemarkGroup)
        Sub RemoveMobileRemarkGroup(ByVal location As MobileRemarkGroup)

        ''' <summary>
        ''' Loads one mobile group by Guid, the counterpart of LoadRemarkGroup.
        ''' </summary>
        Function LoadMobileRemarkGroup(ByVal remarkGroupId As Guid) As MobileRemarkGroup
        Function GetMobileRemarkGroupLastUpdate(ByVal remarkGroupId As Guid) As String

        ''' <summary>
        ''' As with MarkRemarksAsPublished, the caller supplies the publication date.
        ''' </summary>
        Sub MarkMobileRemarksAsPublished(ByVal remarkGroup As MobileRemarkGroup, ByVal remarks As IEnumerable(Of MobileRemark), ByVal publicationDate As Date)
        ''' <summary>
        ''' Marks both the group and the given remarks as pushed in one call, and unlike the publish
        ''' marker it takes no date.
        ''' </summary>
        Sub MarkMobileRemarkGroupAndRemarksAsPushed(ByVal mobileRemarkGroup As MobileRemarkGroup, ByVal remarks As IEnumerable(Of MobileRemark))

#End Region

#Region " Address Library "

        ''' <summary>
        ''' The address, attribute, email address, registry and Teams sections each pair an item
        ''' list with a group list, and both have Add, Edit and Remove members that take the whole
        ''' object.
        ''' </summary>
        Function GetAddresses() As List(Of Address)
        Sub AddAddress(ByVal address As Address)
        Sub EditAddress(ByVal address As Address)
        Sub RemoveAddress(ByVal address As Address)

        Function GetAddressGroups() As List(Of AddressGroup)
        Sub AddAddressGroup(ByVal addressGroup As AddressGroup)
        Sub EditAddressGroup(ByVal addressGroup As AddressGroup)
        Sub RemoveAddressGroup(ByVal addressGroup As AddressGroup)

#End Region

#Region " Attribute Library "

        Function GetAttributes() As List(Of Attribute)
        Sub AddAttribute(ByVal attribute As Attribute)
        Sub EditAttribute(ByVal attribute As Attribute)
        Sub RemoveAttribute(ByVal attribute As Attribute)

        Function GetAttributeGroups() As List(Of AttributeGroup)
        Sub AddAttributeGroup(ByVal attributeGroup As AttributeGroup)
        Sub EditAttributeGroup(ByVal attributeGroup As AttributeGroup)
        Sub RemoveAttributeGroup(ByVal attributeGroup As AttributeGroup)

#End Region

#Region " Email Address Library "

        Function GetEmailAddresses() As List(Of EmailAddress)
        Sub AddEmailAddress(ByVal emailAddress As EmailAddress)
        Sub EditEmailAddress(ByVal emailAddress As EmailAddress)
        Sub RemoveEmailAddress(ByVal emailAddress As EmailAddress)

        Function GetEmailAddressGroups() As List(Of EmailAddressGroup)
        Sub AddEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup)
        Sub EditEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup)
        Sub RemoveEmailAddressGroup(ByVal emailAddressGroup As EmailAddressGroup)

#End Region

#Region " Registry Settings "

        Function GetRegistryEntries() As List(Of RegistryEntry)
        Sub AddRegistryEntry(ByVal registryEntry As RegistryEntry)
        Sub EditRegistryEntry(ByVal registryEntry As RegistryEntry)
        Sub RemoveRegistryEntry(ByVal registryEntry As RegistryEntry)

        Function GetRegistryGroups() As List(Of RegistryGroup)
        Sub AddRegistryGroup(ByVal registryGroup As RegistryGroup)
        Sub EditRegistryGroup(ByVal registryGroup As RegistryGroup)
        Sub RemoveRegistryGroup(ByVal registryGroup As RegistryGroup)

#End Region

#Region " Microsoft Teams "

        Function GetMicrosoftTeamsChannels() As List(Of MicrosoftTeamsChannel)
        Sub AddMicrosoftTeamsChannel(ByVal teamsChannel As MicrosoftTeamsChannel)
        Sub EditMicrosoftTeamsChannel(ByVal teamsChannel As MicrosoftTeamsChannel)
        Sub RemoveMicrosoftTeamsChannel(ByVal teamsChannel As MicrosoftTeamsChannel)

        Function GetMicrosoftTeamsGroups() As List(Of MicrosoftTeamsGroup)
        Sub AddMicrosoftTeamsGroup(ByVal teamsGroup As MicrosoftTeamsGroup)
        Sub EditMicrosoftTeamsGroup(ByVal teamsGroup As MicrosoftTeamsGroup)
        Sub RemoveMicrosoftTeamsGroup(ByVal teamsGroup As MicrosoftTeamsGroup)

#End Region

#Region " Directory Service Object Favorite "

        ''' <summary>
        ''' Favorites are DirectoryService.Entity objects kept as a flat list with no group type,
        ''' unlike the libraries above.
        ''' </summary>
        Function GetDirectoryServiceObjectFavorites() As List(Of DirectoryService.Entity)
        Sub AddDirectoryServiceObjectFavorite(ByVal favorite As DirectoryService.Entity)
        Sub EditDirectoryServiceObjectFavorite(ByVal favorite As DirectoryService.Entity)
        Sub RemoveDirectoryServiceObjectFavorite(ByVal favorite As DirectoryService.Entity)

#End Region

#Region " State of the data source "

        ''' <summary>
        ''' Despite the Is prefix, returns a VersionComparison rather than a Boolean, so callers get
        ''' a comparison result instead of a yes or no answer.
        ''' </summary>
        Function IsValidDataSourceVersion() As VersionComparison
        ''' <summary>
        ''' Gives the data source's version as a String.
        ''' </summary>
        Function GetCurrentDataSourceVersion() As String

        ''' <summary>
        ''' Takes no target version argument.
        ''' </summary>
        Sub Update()

        ''' <summary>
        ''' Checks if a data source for AWS Admin already exists.
        ''' </summary>
        ''' <returns>False if no data source exists or it is damaged; otherwise, true.</returns>
        Function Exists() As Boolean

        ''' <summary>
        ''' Creates a data source for AWS Admin.
        ''' </summary>
        Sub Create()

        ''' <summary>
        ''' Takes an admin-mode flag and is a separate step from Exists and Create, so a caller can
        ''' check for a data source, create one if needed, and then initialize.
        ''' </summary>
        Sub Initialize(ByVal isAdminMode As Boolean)

#End Region

#Region " Backup "

        ''' <summary>
        ''' Backup queries: whether a backup is available, and the list of past DataSourceBackup
        ''' entries, any one of which can be passed to Restore.
        ''' </summary>
        Function IsBackupAvailable() As Boolean
        Function GetBackupHistory() As List(Of DataSourceBackup)

        Sub Restore(ByVal backup As DataSourceBackup)

#End Region

#Region " Others "

        ''' <summary>
        ''' Read-only Boolean on locking, next to the RequestUnlock and RegisterForUnlockRequests
        ''' members; LastChange is a store-wide String, like the per-item LastUpdate getters.
        ''' </summary>
        ReadOnly Property IsLockRequired As Boolean
        ReadOnly Property LastChange As String

        Sub ReleaseResources()

        ''' <summary>
        ''' Returns the location of the current data source.
        ''' </summary>
        Function GetLocation() As String

        ''' <summary>
        ''' Takes a DataSourceBackup, the same type that GetBackupHistory lists and Restore takes.
        ''' </summary>
        Sub Backup(ByVal backup As DataSourceBackup)

        ''' <summary>
        ''' Reports through the completed and progress callbacks rather than a return value; timeout
        ''' is an Integer whose unit the signature does not fix.
        ''' </summary>
        Sub RequestUnlock(ByVal timeout As Integer, ByVal completed As UnlockRequestCreationCompletedDelegate, ByVal progress As UnlockRequestProgressChangedDelegate)
        ''' <summary>
        ''' The receiving side of RequestUnlock: registers a callback that gets
        ''' UnlockRequestReceivedEventArgs.
        ''' </summary>
        Sub RegisterForUnlockRequests(ByVal received As UnlockRequestReceivedDelegate)

        ''' <summary>
        ''' The registered delegate's argument is typed only as EventArgs, so it carries no typed
        ''' detail of what changed.
        ''' </summary>
        Sub RegisterForDataChanges(ByVal dataChangedDelegate As DataChangedDelegate)
        ''' <summary>
        ''' Two transaction pairs: Start and Stop for external recipient submission, and
        ''' BeginTransaction, whose work CommitTransaction keeps or RollbackTransaction discards.
        ''' </summary>
        Sub StartExternalRecipientSubmissionTransaction()
        Sub StopExternalRecipientSubmissionTransaction()
        Sub BeginTransaction()
        Sub CommitTransaction()
        Sub RollbackTransaction()

        ''' <summary>
        ''' A Sub with no result value, so whatever it finds cannot come back as a return value.
        ''' </summary>
        Sub CheckHealth()

#End Region

    End Interface

End Namespace
