' Holds one registered mobile device as an immutable record: every value is set once by the
' constructor and exposed through read-only properties. ID is its IObjectIdentity key, and
' MobileDeviceJsonParser also uses it as the key in a MobileDeviceCollection.
Imports PRIRADEX.aws.Admin.Core.DirectoryService

Public Class MobileDevice
    Implements IObjectIdentity

    ''' <summary>
    ''' Unknown is the first member and so the default value. The parser starts from it and keeps it
    ''' when the operating-system text matches no member.
    ''' </summary>
    Public Enum MobileOperatingSystem
        Unknown
        Android
        iOS
        Windows
    End Enum

    Private _Id As Guid

    Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
        Get
            Return _Id
        End Get
    End Property

    Private _ShortId As String

    ''' <summary>
    ''' Eindeutiges Kürzel
    ''' </summary>
    Public ReadOnly Property ShortId As String
        Get
            Return _ShortId
        End Get
    End Property

    Private _Domain As String

    Public ReadOnly Property Domain() As String
        Get
            Return _Domain
        End Get
    End Property

    Private _RegistrationCode As String

    Public ReadOnly Property RegistrationCode() As String
        Get
            Return _RegistrationCode
        End Get
    End Property

    Private _Owner As String

    Public ReadOnly Property Owner As String
        Get
            Return _Owner
        End Get
    End Property

    Private _Model As String

    Public ReadOnly Property Model As String
        Get
            Return _Model
        End Get
    End Property

    Private _OperatingSystem As MobileOperatingSystem

    Public ReadOnly Property OperatingSystem As MobileOperatingSystem
        Get
            Return _OperatingSystem
        End Get
    End Property

    ''' <summary>
    ''' For a device built by MobileDeviceJsonParser, this holds Date.MinValue when the VerifiedOn
    ''' field was missing.
    ''' </summary>
    Private _RegistrationDate As Date

    ''' <summary>
    ''' Registrierungsdatum
    ''' </summary>
    Public ReadOnly Property RegistrationDate As Date
        Get
            Return _RegistrationDate
        End Get
    End Property

    Private _MobileClientVersion As String

    ''' <summary>
    ''' Version des von der PRIRADEX Mobile App verwendeten Pakets BASE.dll z.B. "1.0.2024.220"
    ''' </summary>
    Public ReadOnly Property MobileClientVersion As String
        Get
            Return _MobileClientVersion
        End Get
    End Property

    Private _Description As String

    ''' <summary>
    ''' Beschreibung vom Mobile Client eingegeben
    ''' </summary>
    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so Nothing means no activity value was supplied. RegistrationDate differs: it is
    ''' never empty and uses Date.MinValue instead.
    ''' </summary>
    Private _LastActivity As Date?

    Public ReadOnly Property LastActivity As Date?
        Get
            Return _LastActivity
        End Get
    End Property

    ''' <summary>
    ''' Stores each argument as given, with no validation, so Nothing strings stay Nothing.
    ''' MobileDeviceJsonParser.ParseDevice maps JSON fields onto these parameters by name.
    ''' </summary>
    Sub New(id As Guid,
            shortId As String,
            domain As String,
            registrationCode As String,
            owner As String,
            model As String,
            operatingSystem As MobileOperatingSystem,
            registrationDate As Date,
            mobileClientVersion As String,
            description As String,
            lastActivity As Date?)
        _Id = id
        _ShortId = shortId
        _Domain = domain
        _RegistrationCode = registrationCode
        _Owner = owner
        _Model = model
        _OperatingSystem = operatingSystem
        _RegistrationDate = registrationDate
        _MobileClientVersion = mobileClientVersion
        _Description = description
        _LastActivity = lastActivity
    End Sub

End Class
