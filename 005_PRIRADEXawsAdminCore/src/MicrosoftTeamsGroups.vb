Imports PRIRADEX.Utils.Collections

''' <summary>
''' One shared list of all Teams groups for the whole process. It is loaded on first access to List
''' and written back through Store.
''' </summary>
Public Class MicrosoftTeamsGroups
    Inherits MicrosoftTeamsGroupCollection
    Implements IStorable

#Region " Provider "

    Private ReadOnly _provider As Data.IDataProvider

#End Region

#Region " List logic "

    Private Shared _list As MicrosoftTeamsGroups

    Private Shared ReadOnly SyncObject As New Object

    Public Shared ReadOnly Property List As MicrosoftTeamsGroups
        Get
            ' NOTE: Access to the underlying collection
            '       is synchronized to ensure that only
            '       a single instance can ever be created.

            SyncLock SyncObject
                If _list Is Nothing Then
                    ' Create list
                    _list = New MicrosoftTeamsGroups

                    ' Load data
                    _list.LoadMicrosoftTeamsGroups()
                End If
            End SyncLock

            ' Returned outside the lock. This class assigns _list only inside the lock, and only
            ' once.
            Return _list
        End Get
    End Property

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Erstellt die Liste.
    ''' </summary>
    ''' <remarks>
    ''' Die Liste soll unabhängig von ihrer tatsächlichen Anzahl Einträgen als
    ''' "Modifiziert" markiert sein solange sie noch nie gespeichert wurde. Aus
    ''' diesem Grund, wie auch wegen der anderen Logik beim Setzen der "Modified"
    ''' Flagge bei einer neuen Collection, wird vom Aufruf an MyBase.MarkAsStored
    ''' abgesehen.
    ''' </remarks>
    Friend Sub New()
        _provider = Data.Provider.GetCurrentProvider
    End Sub

#End Region

#Region " Get Groups referencing to Teams Channel "

    Public Function GetGroupsReferencingTo(teamsChannel As MicrosoftTeamsChannel) As List(Of MicrosoftTeamsGroup)
        Dim result As New List(Of MicrosoftTeamsGroup)

        For Each teamsGroup In Me.Values
            If (teamsGroup.TeamsChannels.ContainsKey(teamsChannel.ID)) Then
                result.Add(teamsGroup)
            End If
        Next

        Return result
    End Function

#End Region

#Region " Store "

    Public Sub Store() Implements IStorable.Store
        ' Delete removed items
        For Each group In RemovedItems
            ' Removals run first, then edits, then inserts.
            group.Remove(_provider)
        Next

        ' Update modified items
        For Each group In ModifiedItems
            group.Edit(_provider)
        Next

        ' Insert added items
        For Each group In AddedItems
            group.Add(_provider)
        Next

        ' Reached only if every provider call succeeded. An exception leaves the list not marked
        ' stored.
        MarkAsStored()
    End Sub

#End Region

#Region " Process Items "

    Friend Sub ProcessItems(filter As Func(Of MicrosoftTeamsGroup, Boolean),
                         action As Action(Of MicrosoftTeamsGroup))
        ' Matching items
        For Each group In List.Values.Where(filter)
            action.Invoke(group)
        Next
    End Sub

#End Region

#Region " Load MicrosoftTeamsGroups "

    Private Sub LoadMicrosoftTeamsGroups()
        ' Cleared first so that reloading keeps no stale entries.
        Clear()

        ' Load groups as list
        Dim groups As List(Of MicrosoftTeamsGroup) = _provider.GetMicrosoftTeamsGroups

        ' Store them in the dictionary
        For Each group In groups
            Add(group, ObjectSource.Loaded)
        Next

        ' Entries are added with the Loaded source and then marked not modified, so a fresh load
        ' does not count as a change.
        MarkAsNotModified()
    End Sub

#End Region

End Class
