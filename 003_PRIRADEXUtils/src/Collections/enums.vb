' Byte-backed enums for item origin, sort order and per-item edit state.
Namespace Collections

    Public Enum ObjectSource As Byte
        [New] = 0
        Loaded
    End Enum

    Public Enum SortDirection As Byte
        ''' <summary>
        ''' ASC starts at 1, so DESC is 2 and a zero value matches neither.
        ''' </summary>
        ASC = 1
        DESC
    End Enum

    Public Enum CollectionItemStatus As Byte
        Loaded
        Added
        Edited
        Removed
    End Enum

End Namespace
