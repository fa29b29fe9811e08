''' <summary>
''' The choice made in frmReplaceEntry for an entry that already exists during an import.
''' </summary>
Public Enum ResultAction
    Skip
    Replace
End Enum

''' <summary>
''' What frmReplaceEntry is asked about: a category or a mobile device subscription.
''' </summary>
Public Enum SourceType
    Category
    MobileDevice
End Enum
