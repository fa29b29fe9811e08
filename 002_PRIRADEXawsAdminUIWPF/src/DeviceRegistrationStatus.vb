''' <summary>
''' Possible states of a device registration, from loading and validating through to its outcomes.
''' </summary>
Public Enum DeviceRegistrationStatus
    Loaded
    Validating
    Valid
    UserDisabled
    UserNotFound
    ErrorOccured
End Enum
