' Keeps tags in a persistent dictionary keyed by each tag's lower-cased content, which allows one
' tag per distinct text. Both Add overloads silently skip a tag whose content is already a key.
' AddOrUpdate makes the key set match a new list of tags, and Equals compares two collections key
' by key, using Tag equality for the values.
Imports PRIRADEX.Utils.Collections

Public Class TagsCollection
    Inherits PersistentDictionary(Of String, Tag)

    Public Sub New()
        MyBase.New("TagsCollection")
    End Sub

    Public Overloads Sub Add(ByVal value As Tag)
        ' Duplicates are skipped, which keeps the tag object already stored.
        If Me.ContainsKey(value.Content) Then Exit Sub
        MyBase.Add(value.Content, value)
    End Sub

    Public Overloads Sub Add(ByVal value As Tag, ByVal objectSource As ObjectSource)
        If Me.ContainsKey(value.Content) Then Exit Sub
        MyBase.Add(value.Content, value, objectSource)
    End Sub

    ''' <summary>
    ''' Adds new values and removes old values
    ''' </summary>
    ''' <remarks>Comparison is based on the tag's content (=key)</remarks>
    Public Overloads Sub AddOrUpdate(newValues As IEnumerable(Of Tag))

        ' Every current key starts as a removal candidate, and each key found in newValues is
        ' struck off. For current {a, b} and new {b, c}, c is added and only a is removed.
        Dim oldTagKeys As List(Of String) = New List(Of String)(Me.Keys)
        For Each newTag As Tag In newValues
            If Me.ContainsKey(newTag.Content) Then
                oldTagKeys.Remove(newTag.Content)
            Else
                Add(newTag)
            End If
        Next

        For Each oldTagKey As String In oldTagKeys
            MyBase.Remove(oldTagKey)
        Next

    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean

        Dim otherTagsCollection As TagsCollection = TryCast(obj, TagsCollection)
        If otherTagsCollection Is Nothing OrElse Me.Count <> otherTagsCollection.Count Then Return False

        For Each tagEntry As KeyValuePair(Of String, Tag) In Me
            If Not otherTagsCollection.ContainsKey(tagEntry.Key) Then Return False
            Dim otherTag As Tag = otherTagsCollection(tagEntry.Key)
            If Not Object.Equals(tagEntry.Value, otherTag) Then Return False
        Next
        Return True
    End Function

End Class
