' Holds registry entries keyed by their ID in a persistent dictionary named
' "RegistryEntryCollection". AddOrUpdate makes the key set match a given list while keeping the
' instances already present.
Imports PRIRADEX.Utils.Collections

Public Class RegistryEntryCollection
    Inherits PersistentDictionary(Of Guid, RegistryEntry)

    Public Sub New()
        MyBase.New("RegistryEntryCollection")
    End Sub

    Public Overloads Sub Add(ByVal value As RegistryEntry)
        MyBase.Add(value.ID, value)
    End Sub

    Public Overloads Sub Add(ByVal value As RegistryEntry, ByVal objectSource As ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    ''' <summary>
    ''' Entries with a known ID keep their existing instance rather than being replaced. Existing A
    ''' and B with input B and C add C, remove A and leave the old B.
    ''' </summary>
    Public Overloads Sub AddOrUpdate(ByVal values As List(Of RegistryEntry))
        Dim removedRegistryEntryIds As New List(Of Guid)(Me.Keys)
        For Each registryEntry In values
            If Me.ContainsKey(registryEntry.ID) Then
                removedRegistryEntryIds.Remove(registryEntry.ID)
            Else
                Me.Add(registryEntry)
            End If
        Next
        For Each removedRegistryEntryId In removedRegistryEntryIds
            MyBase.Remove(removedRegistryEntryId)
        Next
    End Sub
End Class
