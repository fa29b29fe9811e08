' Holds MicrosoftTeamsChannel objects keyed by ID in a PersistentDictionary, and AddOrUpdate makes
' its key set match a given list.
Imports PRIRADEX.Utils.Collections

Public Class MicrosoftTeamsChannelCollection
    Inherits PersistentDictionary(Of Guid, MicrosoftTeamsChannel)

    Public Sub New()
        MyBase.New("MicrosoftTeamsChannelCollection")
    End Sub

    Public Shadows Sub Add(value As MicrosoftTeamsChannel)
        MyBase.Add(value.ID, value)
    End Sub

    Public Shadows Sub Add(value As MicrosoftTeamsChannel, objectSource As ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    Public Sub AddOrUpdate(values As List(Of MicrosoftTeamsChannel))
        ' Snapshot of current keys; IDs found in values are struck off, so keys {A,B} with values
        ' [B,C] add C, remove A, and leave B unchanged.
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
