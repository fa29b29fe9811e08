''' <summary>
''' Each member is a distinct bit, so fields combine with Or. For example, StartTime Or EndTime =
''' &amp;H6.
''' </summary>
<Flags>
Public Enum RemarkProperties
    ''' <summary>
    ''' [Nothing] is &amp;H1, not zero, so it counts as a flag of its own.
    ''' </summary>
    [Nothing] = &H1
    StartTime = &H2 'Shared
    EndTime = &H4 'Shared
    Reason = &H8 'Shared
    Message = &H10 'Shared
    EarlyWarning = &H20 'Shared display text
    StatusUpdate = &H40 'Shared display text
    ResolveMessage = &H80
    Applications = &H100 'Shared
    NetworkRestrictions = &H200 'Shared
    DirectoryServiceObjectRestrictions = &H400 'Shared
    DirectoryServiceAttributeRestrictions = &H800 'Shared
    EmailRecipients = &H1000 'Shared not copied
    ExternalId = &H2000
    Origin = &H4000
End Enum
