''' <summary>
''' A persistent dictionary of window titles, keyed by their ID. It can copy its titles into another
''' collection and bring itself in line with a new list of titles.
''' </summary>
Public Class WindowTitleCollection
    Inherits Utils.Collections.PersistentDictionary(Of Guid, WindowTitle)

#Region "(public) Constructor(s)"

    Public Sub New()
        MyBase.New("WindowTitleCollection")
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Overloads Sub Add(ByVal value As WindowTitle)
        MyBase.Add(value.ID(), value)
    End Sub

    Public Overloads Sub Add(ByVal value As WindowTitle, ByVal objectSource As Utils.Collections.ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    Public Sub CopyTo(ByVal windowTitles As WindowTitleCollection)
        For Each existingTitle As WindowTitle In Values
            ' Each title goes into the target through its Copy, so the target does not receive
            ' this collection's own title objects.
            windowTitles.Add(existingTitle.Copy())
        Next
    End Sub

    Public Sub AddOrUpdate(ByVal values As List(Of WindowTitle))
        ' Every current key is a candidate for removal until the incoming list names it.
        Dim deletedWindowTitlesKeys As New List(Of Guid)(Keys())
        For Each newWindowTitle As WindowTitle In values
            If (ContainsKey(newWindowTitle.ID)) Then
                'windowtitle already exist, so do not delete it from the collection 
                deletedWindowTitlesKeys.Remove(newWindowTitle.ID)

                'check to see if any data has changed
                Dim update As WindowTitle = Me.Item(newWindowTitle.ID)
                'if an item gets updated
                If (newWindowTitle.Value <> update.Value OrElse newWindowTitle.ComparisonType <> update.ComparisonType OrElse Not newWindowTitle.Description().Equals(update.Description)) Then
                    ' A change in value, comparison type or description replaces the stored title
                    ' with the incoming object.
                    Me.Item(newWindowTitle.ID) = newWindowTitle
                    'mark the collection as modified
                    MarkAsModified()
                End If
            Else
                Add(newWindowTitle)
            End If
        Next

        'remove deleted windowtitles from collection
        For Each windowTitleKey As Guid In deletedWindowTitlesKeys
            ' This runs after all incoming titles are processed, so only keys that no incoming
            ' title named are removed.
            MyBase.Remove(windowTitleKey)
        Next
    End Sub

#End Region

End Class
