' Keeps MicrosoftTeamsPoolEntity objects keyed by ID in a PersistentDictionary, syncs them to any
' sequence through AddOrUpdate, and compares two collections by content rather than by reference.
Imports PRIRADEX.Utils.Collections

Public Class MicrosoftTeamsPoolEntityCollection
    Inherits PersistentDictionary(Of Guid, MicrosoftTeamsPoolEntity)

    Public Sub New()
        MyBase.New("MicrosoftTeamsPoolEntityCollection")
    End Sub

    Public Shadows Sub Add(value As MicrosoftTeamsPoolEntity)
        MyBase.Add(value.ID, value)
    End Sub

    Public Shadows Sub Add(value As MicrosoftTeamsPoolEntity, objectSource As ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    Public Sub AddOrUpdate(values As IEnumerable(Of MicrosoftTeamsPoolEntity))
        ' The keys are copied up front so removal happens after enumeration; an empty values
        ' sequence removes every entry.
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

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Dim collection As MicrosoftTeamsPoolEntityCollection = TryCast(obj, MicrosoftTeamsPoolEntityCollection)

        ' Equal only when both are this type with the same count and each key maps to a value
        ' equal under Object.Equals; matching counts plus every key found means the key sets are
        ' identical.
        If collection Is Nothing OrElse MyBase.Count <> collection.Count Then
            Return False
        Else
            For Each kvp As KeyValuePair(Of Guid, MicrosoftTeamsPoolEntity) In Me
                If Not collection.ContainsKey(kvp.Key) Then
                    Return False
                End If
                Dim value As MicrosoftTeamsPoolEntity = collection(kvp.Key)
                If Not Object.Equals(kvp.Value, value) Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function

End Class
