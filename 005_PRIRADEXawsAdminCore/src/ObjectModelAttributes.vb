''' <summary>
''' None is 0, so it is the value of any unset field of this type. The same holds for the first
''' member of every enum below that sets no values.
''' </summary>
Public Enum RemarkType
  None
  ApplicationSpecific
  General
  [Static]
  GeneralMobile
End Enum

Public Enum RemarkContentType
  [Default]
  Information
  Incident
  Change
  Alarm
End Enum

Public Enum PresentationType
  None
  Fullscreen
  Insertion
  Silent
End Enum

''' <summary>
''' Sources for proxy information
''' </summary>
Public Enum ProxySource
  None
  AutoDetect
  Specific
  Config
End Enum

''' <summary>
''' Sources for proxy credentials
''' </summary>
Public Enum ProxyCredentialsSource
  None
  DefaultWindows
  DefaultNetwork
  Specific
End Enum

''' <summary>
''' Values are powers of two so they can be combined, e.g. Read Or Displayed = 3. HasFlag(None) is
''' always true, so test for None by comparing to 0.
''' </summary>
<Flags>
Public Enum ConfirmationType
  None = 0
  Read = 1
  Displayed = 2
  Affected = 4
End Enum

''' <summary>
''' OnlyIfRecipientsExist is first and so is the value of an unset field.
''' </summary>
Public Enum ShowNotifyExternalRecipientsDialogAfterPublicationType
  OnlyIfRecipientsExist
  Always
  Never
End Enum

''' <summary>
''' Specifies how an attribute value is compared.
''' </summary>
Public Enum AttributeComparisonType
  ''' <summary>Nearly everything got accepted</summary>
  Any
  ''' <summary>Needs to compare exactly.</summary>
  Exact
  ''' <summary>Needs to start with the specified value.</summary>
  StartsWith
  ''' <summary>Needs to end with the specified value.</summary>
  EndsWith
  ''' <summary>Needs to contain the specified value.</summary>
  Contains
  ''' <summary>Needs to be alphabetically after the specified value.</summary>
  GreaterThan
  ''' <summary>Needs to be alphabetically before the specified value.</summary>
  LessThan
  ''' <summary>Needs to be before the specified value.</summary>
  Before
  ''' <summary>Needs to be after the specified value.</summary>
  After
End Enum

''' <summary>
''' Same names as the start of AttributeComparisonType but with different numbers: Exact is 0 here
''' and 1 there. Convert between the two by name, not by integer cast.
''' </summary>
Public Enum ComparisonType
  Exact
  StartsWith
  EndsWith
  Contains
End Enum

Public Enum ExternalRecipientType
  Email
  MicrosoftTeams
End Enum

Public Enum ReadingConfirmationCountState
  Disabled
  Pending
  RefreshRequired
  ValueAvailableTemporary
  ValueAvailable
End Enum

Public Enum RemarkGroupType
  None
  [Default]
  Mobile
End Enum

Public Enum RemarkTemplateExportTargetType
  None
  [Default]
  Mobile
End Enum

Public Enum RemarkTemplateProperty
  Key
  Name
  Notice
  Remark
  MobileRemark
End Enum

''' <summary>
''' Default is 1 and Mobile is 2, as in RemarkGroupType and RemarkTemplateExportTargetType. Here
''' All takes 0 where those two have None.
''' </summary>
Public Enum RemarkTemplateTargetType
  All
  [Default]
  Mobile
End Enum

''' <summary>
''' Values are powers of two but the enum has no Flags attribute and no member for 0, so an unset
''' field holds an unnamed value. The numbers also differ from RemarkStatus: Modified is 4 here
''' and 2 there, so an integer cast between them mismaps.
''' </summary>
Public Enum RemarkFragmentStatus
  [New] = 1
  Unknown = 2
  Modified = 4
  Unmodified = 8
  Published = 16
End Enum

''' <summary>
''' Status a remark can have
''' </summary>
''' <remarks>
''' This status is only used in the workspace
''' </remarks>
Public Enum RemarkStatus
  ''' <summary>
  ''' Remark is new and not yet published
  ''' </summary>
  [New] = 1
  ''' <summary>
  ''' Remark has been modified but not yet re-published
  ''' </summary>
  Modified = 2
  ''' <summary>
  ''' Remark has not been modified since it was published
  ''' </summary>
  Unmodified = 4
  ''' <summary>
  ''' Remark has been published
  ''' </summary>
  Published = 8
End Enum

''' <summary>
''' Remark Property Types
''' </summary>
Public Enum RemarkProperty
  ''' <summary>
  ''' Start time
  ''' </summary>
  StartTime

  ''' <summary>
  ''' End time
  ''' </summary>
  EndTime

  ''' <summary>
  ''' Reason
  ''' </summary>
  Reason

  ''' <summary>
  ''' General message
  ''' </summary>
  Message

  ''' <summary>
  ''' Early warning
  ''' </summary>
  EarlyWarning

  ''' <summary>
  ''' Status update
  ''' </summary>
  StatusUpdate

  ''' <summary>
  ''' Resolve message
  ''' </summary>
  ResolveMessage

  ''' <summary>
  ''' Applications
  ''' </summary>
  Applications

  ''' <summary>
  ''' Network restrictions
  ''' </summary>
  NetworkRestrictions

  ''' <summary>
  ''' Directory services restrictions
  ''' </summary>
  DirectoryServiceObjectRestrictions

  ''' <summary>
  ''' Directory services attribute restrictions
  ''' </summary>
  DirectoryServiceAttributeRestrictions

  ''' <summary>
  ''' Implicit value 11. Moving or removing this member changes the value of every later
  ''' RemarkProperty member.
  ''' </summary>
  ExternalRecipients

  ''' <summary>
  ''' Originating system of the remark (if applicable)
  ''' </summary>
  ExternalId

  ''' <summary>
  ''' Originating system of the remark (if applicable)
  ''' </summary>
  Origin

  ''' <summary>
  ''' Remark impact
  ''' </summary>
  Impact

  ''' <summary>
  ''' Enabled/disabled
  ''' </summary>
  Enabled

  ''' <summary>
  ''' Include in web output
  ''' </summary>
  IncludeInWebOutput

  ''' <summary>
  ''' Presentation type
  ''' </summary>
  PresentationType

  ''' <summary>
  ''' Automatically close
  ''' </summary>
  AutoClose

  ''' <summary>
  ''' Warn only once per application
  ''' </summary>
  WarnOnceOnly

  ''' <summary>
  ''' Tags
  ''' </summary>
  Tags

  ''' <summary>
  ''' Remark content type
  ''' </summary>
  ContentType

  ''' <summary>
  ''' Insertion duration
  ''' </summary>
  InsertionDuration

  ''' <summary>
  ''' Countdown before closure during fullscreen presentation
  ''' </summary>
  FullscreenCountdown

  ''' <summary>
  ''' Last date of publication
  ''' </summary>
  LastPublicationDate

  ''' <summary>
  ''' Confirmation for reading/displaying/affected
  ''' </summary>
  RequiredConfirmation

  ''' <summary>
  ''' Allow remark to be ignored by global restrictions (file servers!)
  ''' </summary>
  IgnoreGlobalRestrictions

  ''' <summary>
  ''' How to treat other instances
  ''' </summary>
  KillType

  ''' <summary>
  ''' Warn only once per application on a daily basis
  ''' </summary>
  ShowOnlyOncePerApplication

  ''' <summary>
  ''' Show end time
  ''' </summary>
  ShowEndTime

  ''' <summary>
  ''' Show start time
  ''' </summary>
  ShowStartTime

  ''' <summary>
  ''' Time specification
  ''' </summary>
  TimeSpecification

  ''' <summary>
  ''' Registry restrictions
  ''' </summary>
  RegistryRestrictions

  ''' <summary>
  ''' Categories
  ''' </summary>
  Categories
  ''' <summary>
  ''' Registration options
  ''' </summary>
  RegistrationOptions

  ''' <summary>
  ''' Notice
  ''' </summary>
  Notice

  ''' <summary>
  ''' Type
  ''' </summary>
  Type

  ''' <summary>
  ''' Timeout (hours; 0 = disabled)
  ''' </summary>
  Timeout

  ''' <summary>
  ''' Status (new written to json)
  ''' </summary>
  Status

  ''' <summary>
  ''' Encrypts the data of the export
  ''' </summary>
  EncryptData

  ''' <summary>
  ''' Availables cultures
  ''' </summary>
  AvailableCultures
End Enum

''' <summary>
''' Validation error types relevant to reminders
''' </summary>
Public Enum RemarkValidationErrorType
  ''' <summary>
  ''' Blank lines only group related kinds. Numbering runs on across groups, so inserting a member
  ''' shifts all later values.
  ''' </summary>
  StartTimeAfterEndTime
  StartTimeAndEndTimeEqual

  ReasonMissingDefaultLocalization
  ReasonMissingLocalization

  MessageMissingDefaultLocalization
  MessageMissingLocalization
  MessageLocalizationContainsInvalidVariable

  PresentationTypeInvalid

  WarningsMissing
  WarningTimeAfterStartTime
  WarningMessageMissingDefaultLocalization
  WarningMessageMissingLocalization
  WarningPresentationTypeInvalid

  StatusUpdatesMissing
  StatusUpdateTimeInvalid
  StatusUpdateMessageMissingDefaultLocalization
  StatusUpdateMessageMissingLocalization
  StatusUpdatePresentationTypeInvalid

  ResolveMessageDisplayDurationInvalid
  ResolveMessagePresentationTypeInvalid
  ResolveMessageMissingStartTimeType
  ResolveMessageMissingStartTime
  ResolveMessageStartTimeAfterRemarkEndTime
  ResolveMessageStartTimeBeforeFirstRemarkFragmentStartTime
  ResolveMessageMessageMissingDefaultLocalization
  ResolveMessageMessageMissingLocalization
  ResolveMessageLocalizationContainsInvalidVariable

  ApplicationRestrictionMissing
  NoApplicationGroupWithApplication

  NetworkRestrictionMissing
  NoNetworkGroupWithNetworkObjects

  DirectoryServiceObjectRestrictionMissing

  DirectoryServiceAttributeRestrictionMissing
  NoDirectoryServiceAttributeGroupWithAttributes

  RegistryRestrictionMissing
  NoRegistryGroupWithRegistryEntries

  ExternalRecipientsMissing
  NoEmailRecipientGroupWithRecipients
  NoMicrosoftTeamsGroupWithChannels
End Enum

''' <summary>
''' Values match RemarkValidationErrorType only up to MessageLocalizationContainsInvalidVariable
''' (6). After that they diverge: StatusUpdatesMissing is 7 here and 13 there, so map between the
''' two by name.
''' </summary>
Public Enum MobileRemarkValidationErrorType
  StartTimeAfterEndTime
  StartTimeAndEndTimeEqual

  ReasonMissingDefaultLocalization
  ReasonMissingLocalization

  MessageMissingDefaultLocalization
  MessageMissingLocalization
  MessageLocalizationContainsInvalidVariable

  StatusUpdatesMissing
  StatusUpdateMessageMissingDefaultLocalization
  StatusUpdateMessageMissingLocalization

  ResolveMessageDisplayDurationInvalid
  ResolveMessageMissingStartTimeType
  ResolveMessageMissingStartTime
  ResolveMessageStartTimeAfterRemarkEndTime
  ResolveMessageMessageMissingDefaultLocalization
  ResolveMessageMessageMissingLocalization
  ResolveMessageLocalizationContainsInvalidVariable

  CategoriesMissing
  RegistrationOptionsMissing
End Enum

Public Enum ResolveMessageContentType
  [Default]
  Cancellation
End Enum

''' <summary>
''' Restraction Type
''' </summary>
Public Enum RestrictionScope
  ''' <summary>
  ''' Include
  ''' </summary>
  Include

  ''' <summary>
  ''' Exclude
  ''' </summary>
  Exclude
End Enum

Public Enum ObjectIdentifierType
  DistinguishedName
  Id
End Enum

Public Enum DirectoryServiceType
  ActiveDirectory
  eDirectory
  AzureActiveDirectory
End Enum

''' <summary>
''' Result of a check for a valid user.
''' </summary>
Public Enum UserValidationResult
  ''' <summary>
  ''' User is not found
  ''' </summary>
  NotFound

  ''' <summary>
  ''' User is disabled
  ''' </summary>
  Disabled

  ''' <summary>
  ''' User is valid
  ''' </summary>
  Valid

End Enum

''' <summary>
''' Kill Type
''' </summary>
Public Enum KillType
  ''' <summary>
  ''' Behave like old normal reminder. The older instances of the reminder is not closed.
  ''' </summary>
  None

  ''' <summary>
  ''' Kill the newer instance; the older instance continues.
  ''' </summary>
  KillNew

  ''' <summary>
  ''' Kill the older and allow the newer instance of reminders. The older instance display a specified "Close Text". That "Close Text" can be a localizable string.
  ''' </summary>
  KillNewAndCloseOld

  ''' <summary>
  ''' Kill the newer and the older. (Useful for fix time announcement.)
  ''' </summary>
  KillNewAndKillOld

End Enum
