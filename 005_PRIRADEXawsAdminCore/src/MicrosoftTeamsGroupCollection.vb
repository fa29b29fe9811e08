' Stores MicrosoftTeamsGroup objects in a PersistentDictionary keyed by each group's ID;
' AddOrUpdate syncs the key set to a supplied list.
Imports PRIRADEX.Utils.Collections

Public Class MicrosoftTeamsGroupCollection
    Inherits PersistentDictionary(Of Guid, MicrosoftTeamsGroup)

    Public Sub New()
        MyBase.New("MicrosoftTeamsGroupCollection")
    End Sub

    Public Shadows Sub Add(value As MicrosoftTeamsGroup)
        MyBase.Add(value.ID, value)
    End Sub

    Public Shadows Sub Add(value As MicrosoftTeamsGroup, objectSource As ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    Public Sub AddOrUpdate(values As List(Of MicrosoftTeamsGroup))
        ' Keys still listed after the loop are absent from values and get removed; existing
        ' entries are kept as they are, not replaced.
        Dim itemsToRemove As New List(Of Guid)(MyBase.Keys)
        For Each value In values
            If MyBase.ContainsKey(value.ID) Then
                itemsToRemove.Remove(value.ID)
            Else
                Add(value)
            End If
        Next
        For Each itemToRemove In itemsToRemove
            MyBase.Remove(itemToRemove)
        Next
    End Sub

End Class
