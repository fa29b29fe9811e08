''' <summary>
''' A persistent dictionary of status updates, keyed by their ID. AddOrUpdate brings it in line with
''' a new list: a matching ID is replaced only when its presentation type, time or message differs,
''' new IDs are added, and IDs missing from the list are removed.
''' </summary>
Public Class StatusUpdateCollection
    Inherits Utils.Collections.PersistentDictionary(Of Guid, StatusUpdate)

#Region "(public) Constructor(s)"

    Public Sub New()
        MyBase.New("StatusUpdateCollection")
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Overloads Sub Add(ByVal value As StatusUpdate)
        MyBase.Add(value.ID, value)
    End Sub

    Public Overloads Sub Add(ByVal value As StatusUpdate, ByVal objectSource As Utils.Collections.ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    Public Sub AddOrUpdate(ByVal values As List(Of StatusUpdate))
        ' The list starts with every current key. Each key found in the incoming list is struck
        ' off, so the keys left after the loop are the entries to remove.
        Dim deletedStatusUpdatesKeys As New List(Of Guid)(Keys())
        For Each newStatusUpdate As StatusUpdate In values
            If (ContainsKey(newStatusUpdate.ID)) Then
                deletedStatusUpdatesKeys.Remove(newStatusUpdate.ID)

                Dim update As StatusUpdate = Me.Item(newStatusUpdate.ID)
                If (newStatusUpdate.PresentationType <> update.PresentationType OrElse Not newStatusUpdate.Time().Equals(update.Time) OrElse Not newStatusUpdate.Message().Equals(update.Message)) Then
                    Me.Item(newStatusUpdate.ID) = newStatusUpdate
                    ' The collection is marked modified only when something actually changed, not
                    ' for every matching ID.
                    MarkAsModified()
                End If
            Else
                Add(newStatusUpdate)
            End If
        Next

        For Each statusUpdateKey As Guid In deletedStatusUpdatesKeys
            MyBase.Remove(statusUpdateKey)
        Next
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim otherCollection As StatusUpdateCollection = TryCast(obj, StatusUpdateCollection)
        ' The collections are equal when the counts match and every key maps to an equal update in
        ' the other collection.
        If (otherCollection Is Nothing OrElse Count <> otherCollection.Count) Then
            Return False
        End If

        For Each statusUpdatePair As KeyValuePair(Of Guid, StatusUpdate) In Me
            If (Not otherCollection.ContainsKey(statusUpdatePair.Key)) Then
                Return False
            End If

            Dim otherStatusUpdate As StatusUpdate = otherCollection(statusUpdatePair.Key)
            If (Not Object.Equals(statusUpdatePair.Value, otherStatusUpdate)) Then
                Return False
            End If
        Next

        Return True
    End Function

#End Region

End Class
