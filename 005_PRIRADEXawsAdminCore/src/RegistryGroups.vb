Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' Public Class RegistryGroups
''' Erbt Eigenschaften von RegistryGroupCollection
''' </summary>
Public Class RegistryGroups
  Inherits RegistryGroupCollection
  Implements IStorable

  Private _provider As Data.IDataProvider

  Friend Sub New()
    _provider = Data.Provider.GetCurrentProvider
  End Sub

#Region "Shared"

  ''' <summary>
  ''' Created on first access. The provider taken then is used for every later store.
  ''' </summary>
  Private Shared _list As RegistryGroups

  Public Shared ReadOnly Property List As RegistryGroups
    Get
      If _list Is Nothing Then
        _list = New RegistryGroups
        _list.LoadRegistryGroups()
      End If
      Return _list
    End Get
  End Property

#End Region

  Public Function GetGroupsReferencingTo(registryEntry As RegistryEntry) As List(Of RegistryGroup)
    Dim registryGroups As New List(Of RegistryGroup)
    For Each registryGroup In Values
      If registryGroup.RegistryEntries.ContainsKey(registryEntry.ID) Then
        registryGroups.Add(registryGroup)
      End If
    Next
    Return registryGroups
  End Function

  Public Sub Store() Implements IStorable.Store
    ' Order is removals, then edits, then additions. MarkAsStored runs only if all of them
    ' succeed; an exception leaves the remaining lists pending.
    For Each registryGroup In RemovedItems
      registryGroup.Remove(_provider)
    Next
    For Each registryGroup In ModifiedItems
      registryGroup.Edit(_provider)
    Next
    For Each registryGroup In AddedItems
      registryGroup.Add(_provider)
    Next
    MarkAsStored()
  End Sub

  ''' <summary>
  ''' Iteriert über alle RegistryGroups und führt den Filter aus und bei Erfolg die Action.
  ''' </summary>
  ''' <param name="filter">Der Filter welcher die Grundmenge auf die gewünschte Menge eingrenzt</param>
  ''' <param name="action">Die Aktion welche auf jede Registrygroup der gefilterten Menge angewendet wird</param>
  Friend Sub ProcessItems(filter As Func(Of RegistryGroup, Boolean), action As Action(Of RegistryGroup))
    ' Always iterates the shared List, not this instance.
    For Each registryGroup In List.Values.Where(filter)
      action.Invoke(registryGroup)
    Next
  End Sub

  ''' <summary>
  ''' Liest alle relevanten Daten, wenn das ganze Objekt noch nicht initialisiert wurde
  ''' </summary>
  Private Sub LoadRegistryGroups()
    ' Loaded groups are added with DataProvider as source, and MarkAsNotModified afterwards
    ' keeps them from counting as pending additions.
    Clear()
    For Each registryGroup In _provider.GetRegistryGroups()
      Add(registryGroup, ObjectSource.Loaded)
    Next
    MarkAsNotModified()
  End Sub

End Class
