' Stores a group's child groups keyed by ID and binds them to one owning group. Every group
' entered through Add, or through a replacing or adding branch of AddOrUpdate, gets its
' ParentGroup set to the owner.
Imports System.Collections.Generic
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.Utils.Collections

Public Class CategoryGroupCollection
	Inherits PersistentDictionary(Of Guid, CategoryGroup)

	Private ReadOnly _owningGroup As CategoryGroup

	Public Sub New(owningGroup As CategoryGroup)
		MyBase.New("CategoryGroupCollection")
		_owningGroup = owningGroup
	End Sub

	Public Overloads Sub Add(value As CategoryGroup)
		value.ParentGroup = _owningGroup
		MyBase.Add(value.ID, value)
	End Sub

	''' <summary>
	''' Synchronizes the collection with the given list. An existing entry is replaced only when its
	''' caption or description differs, and keys absent from the list are removed. For example, keys
	''' {A, B} and a list {B', C} remove A, replace B if it changed, and add C.
	''' </summary>
	Public Sub AddOrUpdate(values As List(Of CategoryGroup))
		Dim groupIdList As New List(Of Guid)(Me.Keys)
		For Each value As CategoryGroup In values
			If Me.ContainsKey(value.ID) Then
				groupIdList.Remove(value.ID)
				Dim group As CategoryGroup = Me.Item(value.ID)
				If value.Caption.Equals(group.Caption) = False OrElse _
						value.Description.Equals(group.Description) = False Then
					value.ParentGroup = _owningGroup
					Me.Item(value.ID) = value
					MyBase.MarkAsModified()
				End If
			Else
				Me.Add(value)
			End If
		Next

		For Each groupId As Guid In groupIdList
			MyBase.Remove(groupId)
		Next
	End Sub

End Class
