' Defines persistence lifecycle states and a contract exposing an object's state with Modified and
' Deleted notifications.
Namespace Persistency

    Public Enum PersistenceStatus As Byte
        ''' <summary>
        ''' Zero, so an unset PersistenceStatus reads as New.
        ''' </summary>
        [New] = 0
        Loaded
        Modified
        Deleted
    End Enum


    Public Interface IPersistenceStatus
        ReadOnly Property PersistenceStatus As PersistenceStatus
        Event Modified(ByVal sender As IPersistenceStatus)
        Event Deleted(ByVal sender As IPersistenceStatus)
    End Interface
End Namespace
