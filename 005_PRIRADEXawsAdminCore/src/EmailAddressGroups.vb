' Holds the process-wide set of email address groups, loaded once from the current data provider
' and written back through IStorable.Store. The List property creates and fills the single shared
' instance on first access. LoadEmailAddressGroups adds each group as loaded and then clears the
' modified flag. Store hands removed, modified and added groups to that same provider.
Imports PRIRADEX.aws.Admin.Core.Data

Public Class EmailAddressGroups
	Inherits EmailAddressGroupCollection
	Implements IStorable

#Region "Private members"

       Private _provider As IDataProvider

#End Region

#Region "Properties"

       ''' <summary>
       ''' The first read builds the instance, whose constructor captures the current provider, and
       ''' loads it. Later reads return the same object.
       ''' </summary>
       Public Shared ReadOnly Property List As EmailAddressGroups
           Get
               If _list Is Nothing Then
                   _list = New EmailAddressGroups()
                   _list.LoadEmailAddressGroups()
               End If

               Return _list
           End Get
       End Property
       Private Shared _list As EmailAddressGroups

#End Region

#Region "Constructors / Destructors"

       Friend Sub New()
           _provider = Provider.GetCurrentProvider()
       End Sub

#End Region

#Region "Instance methods"

       Public Function GetGroupsReferencingTo(ByVal address As EmailAddress) As List(Of EmailAddressGroup)
           Dim groups As New List(Of EmailAddressGroup)
           For Each eGroup As EmailAddressGroup In Values
               If eGroup.Addresses.ContainsKey(address.ID) Then
                   groups.Add(eGroup)
               End If
           Next

           Return groups
       End Function

#End Region

#Region "Private methods"

       Private Sub LoadEmailAddressGroups()
           Clear()

           Dim eAddressGroups As List(Of EmailAddressGroup) = _provider.GetEmailAddressGroups()
           For Each eAddressGroup As EmailAddressGroup In eAddressGroups
               Add(eAddressGroup, PRIRADEX.Utils.Collections.ObjectSource.Loaded)
           Next

           MarkAsNotModified()
       End Sub

#End Region

#Region "IStorable interface implementation"

       ''' <summary>
       ''' Removals run first, then edits, then additions, each through the group's own Friend
       ''' method. MarkAsStored resets the collection's pending state afterwards.
       ''' </summary>
       Public Sub Store() Implements IStorable.Store
           For Each eAddressGroup As EmailAddressGroup In RemovedItems
               eAddressGroup.Remove(_provider)
           Next

           For Each eAddressGroup As EmailAddressGroup In ModifiedItems
               eAddressGroup.Edit(_provider)
           Next

           For Each eAddressGroup As EmailAddressGroup In AddedItems
               eAddressGroup.Add(_provider)
           Next

           MarkAsStored()
       End Sub

#End Region

	''' <summary>
	''' Filters the shared List instance rather than this one, and runs the action on each matching
	''' group.
	''' </summary>
	Friend Sub ProcessItems(ByVal filter As Func(Of EmailAddressGroup, Boolean), ByVal action As Action(Of EmailAddressGroup))
		For Each eAddress As EmailAddressGroup In List.Values.Where(filter)
			action(eAddress)
		Next
	End Sub
End Class
