''' <summary>
''' Describes a directory-service connection of a given DirectoryServiceType with identity, default
''' and publication flags, and persistence status inherited from its base interface. Callers browse
''' from an entry point down through child entries, search by term or by attribute comparison,
''' validate a user, and read entity names, identifiers and details. The batch lookups take
''' integer-keyed value dictionaries, poll a cancel-check delegate, report each failed or resolved
''' item through callbacks, and return results keyed by string. Clone, IsEqual and UpdateValues let
''' one source's settings be duplicated, compared and copied onto another.
''' </summary>
Public Interface IDirectoryServiceSource
  Inherits PRIRADEX.Utils.Persistency.IPersistenceStatus

  ReadOnly Property ID As String

  ReadOnly Property Type As DirectoryServiceType

  Property IsDefault As Boolean

  ReadOnly Property Name As String

  ReadOnly Property Notice As String

  ReadOnly Property IsSettingsSource As Boolean

  ReadOnly Property IsGlobalCatalog As Boolean

  ReadOnly Property NeedsPublication As Boolean

  ReadOnly Property SubmitDirectoryServiceInformationToClients As Boolean

  Function Clone() As IDirectoryServiceSource

  Function GetEntryPoint() As DirectoryService.EntryPoint

  Function QueryDefaultNamingContext() As String

  Function GetChilds(ByVal entry As DirectoryService.EntryPoint) As List(Of DirectoryService.EntryPoint)

  Function Find(ByVal path As String,
                ByVal term As String,
                ByVal objectTypes As DirectoryService.ObjectType) As List(Of DirectoryService.Entity)

  Function FindByAttribute(ByVal path As String,
                           ByVal attribute As AttributeDefinition,
                           ByVal attributeValue As AttributeComparisonValue,
                           ByVal attributeObjectType As DirectoryService.ObjectType,
                           ByVal comparisonType As AttributeComparisonType,
                           ByVal isCancelRequested As DirectoryService.CancelCheckDelegate) As List(Of DirectoryService.Entity)

  Function CheckUser(ByVal path As String,
                     ByVal attribute As AttributeDefinition,
                     ByVal attributeValue As AttributeComparisonValue,
                     ByVal isCancelRequested As DirectoryService.CancelCheckDelegate) As UserValidationResult

  Function FindItems(ByVal path As String,
                     ByVal values As Dictionary(Of Integer, String),
                     ByVal objectTypes As DirectoryService.ObjectType,
                     ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
                     ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
                     ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) As Dictionary(Of String, DirectoryService.Entity)

  Function FindIdentifiers(ByVal path As String,
                           ByVal values As Dictionary(Of Integer, String),
                           ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
                           ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
                           ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) As Dictionary(Of String, DirectoryService.Entity)

  Function FindDistinguishedNames(ByVal path As String,
                                  ByVal values As Dictionary(Of Integer, String),
                                  ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
                                  ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
                                  ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) As Dictionary(Of String, DirectoryService.Entity)

  Function FindIds(ByVal path As String,
                   ByVal values As Dictionary(Of Integer, String),
                   ByVal isCancelRequested As DirectoryService.CancelCheckDelegate,
                   ByVal resolvingDirectoryItemFailed As DirectoryService.ResolvingDirectoryItemFailedDelegate,
                   ByVal directoryItemResolved As DirectoryService.DirectoryItemResolvedDelegate) As Dictionary(Of String, DirectoryService.Entity)

  Function GetAttributeNames() As Dictionary(Of DirectoryService.ObjectType, List(Of AttributeDefinition))

  Function LoadDetails(ByVal entity As DirectoryService.Entity) As Boolean

  Function GetDisplayName(ByVal entity As DirectoryService.Entity) As String

  Function GetDescription(ByVal entity As DirectoryService.Entity) As String

  Function GetDistinguishedName(ByVal entity As DirectoryService.Entity) As String

  Function GetObjectSid(ByVal entity As DirectoryService.Entity) As String

  Function GetObjectId(ByVal entity As DirectoryService.Entity) As String

  Function GetUserName(ByVal user As DirectoryService.User) As String

  Function IsEqual(ByVal other As IDirectoryServiceSource) As Boolean

  Sub UpdateValues(ByVal other As IDirectoryServiceSource)

  Sub TestConnection()

End Interface
