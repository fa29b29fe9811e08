''' <summary>
''' How the entries of a directory-service search are given: by distinguished names, by ids or by wildcard patterns.
''' </summary>
Public Enum DirectoryServiceSearchType
    DistinguishedNames
    Ids
    Wildcard
End Enum
