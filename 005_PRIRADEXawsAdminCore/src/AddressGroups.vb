' Holds the address groups from the current data provider as a single shared, lazily loaded
' collection whose base class tracks added, modified and removed items. Lookups scan every group
' for references to an address or to another group. Store writes the pending changes back through
' the same provider and then resets the tracking.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

Public Class AddressGroups
    Inherits AddressGroupCollection
    Implements IStorable

    ''' <summary>
    ''' Captured once per instance at construction, so loading and storing both use the provider
    ''' that was current then.
    ''' </summary>
    Private _provider As IDataProvider = Provider.GetCurrentProvider
    Private Shared _list As AddressGroups

    ''' <summary>
    ''' The first access creates and loads the shared instance. Later accesses return that same
    ''' object without reloading it.
    ''' </summary>
    Public Shared ReadOnly Property List As AddressGroups
        Get
            If _list Is Nothing Then
                _list = New AddressGroups()
                _list.LoadAddressGroups()
            End If
            Return _list
        End Get
    End Property

    ''' <summary>
    ''' Use AddressGroups.List instead
    ''' </summary>
    Friend Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Matches groups whose Addresses dictionary has the address's ID as a key. The scan covers
    ''' every group and returns an empty list when none match.
    ''' </summary>
    Public Function GetGroupsReferencingTo(address As Address) As List(Of AddressGroup)
        Dim result = New List(Of AddressGroup)
        For Each grp In Values
            If grp.Addresses.ContainsKey(address.ID) Then
                result.Add(grp)
            End If
        Next
        Return result
    End Function

    Public Function GetGroupsReferencingTo(sourceGroup As AddressGroup) As List(Of AddressGroup)
        Dim result = New List(Of AddressGroup)
        For Each grp In Values
            If grp.ContainsGroup(sourceGroup) Then
                result.Add(grp)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Clearing first keeps a reload from adding duplicates. Marking as not modified afterwards
    ''' stops the loaded groups from counting as additions in Store.
    ''' </summary>
    Private Sub LoadAddressGroups()
        Clear()
        For Each grp In _provider.GetAddressGroups()
            Add(grp, ObjectSource.Loaded)
        Next
        MarkAsNotModified()
    End Sub

    ''' <summary>
    ''' Pushes removals first, then edits, then additions, each through the captured provider, and
    ''' then marks the collection as stored.
    ''' </summary>
    Public Sub Store() Implements IStorable.Store
        For Each grp In RemovedItems
            grp.Remove(_provider)
        Next
        For Each grp In ModifiedItems
            grp.Edit(_provider)
        Next
        For Each grp In AddedItems
            grp.Add(_provider)
        Next
        MarkAsStored()
    End Sub

    ''' <summary>
    ''' Filters the shared List instance, not the instance this method is called on.
    ''' </summary>
    Friend Sub ProcessItems(filter As Func(Of AddressGroup, Boolean), action As Action(Of AddressGroup))
        For Each g In List.Values.Where(filter)
            action(g)
        Next
    End Sub
End Class
