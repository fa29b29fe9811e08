''' <summary>
''' Declares small enums used across the core for encryption choice, Base64 variant, the Local or
''' UTC time basis, variable kinds (DateTime only), output target, FTP encryption, Teams channel
''' kind, registry comparisons, logging, and storage-test failure reasons. Each enum's first member
''' has the value zero, so an uninitialized field takes that member, for example
''' TimeSpecification.Local. ExecutionMode is Friend and visible only inside this assembly.
''' </summary>
Public Enum EncryptionOption
  None
  Obfuscate
  Encrypt
  EncryptWithSharedKey
End Enum

Public Enum Base64Type
  Standard
  Url
End Enum

Public Enum TimeSpecification
  Local
  UTC
End Enum

Public Enum VariableType
  DateTime
End Enum

Public Enum OutputFormatType
  [Default]
  Web
End Enum

Public Enum FtpEncryptionMode
  None
  [Explicit]
  Implicit
End Enum

Public Enum MicrosoftTeamsChannelType
  IncomingWebhook
  Workflow
End Enum

Public Enum RegistrationOptionType
  Domain
  Code
End Enum

Public Enum ClientPathVariables
  TenantName
  RemarkGroupName
End Enum

Public Enum RegistryComparisonType
  Key
  Value
End Enum

Public Enum RegistryValueType
  Unknown
  Any
  [String]
  Binary
  DWord
  QWord
  MultiString
  ExpandableString
End Enum

Public Enum RegistryValueComparisonType
  Any
  Exact
  StartsWith
  EndsWith
  Contains
  GreaterThan
  LessThan
End Enum

Public Enum LogType
  Info
  Warning
  [Error]
End Enum

Public Enum LogSource
  [Error]
  CommandLineInterface
End Enum

Public Enum AzureStorageConfigurationTestFailedReason
  FileNotAdded
  FileNotRetrieved
  FileNotDeleted
End Enum

Public Enum MongoDbAtlasConfigurationTestFailedReason
  DocumentNotAdded
  DocumentNotRetrieved
  DocumentNotDeleted
End Enum

''' <summary>
''' Version comparison result
''' </summary>
Public Enum VersionComparison
  Equal
  GreaterThan
  LessThan

End Enum

Friend Enum ExecutionMode
  [Default]
  Standalone
End Enum
