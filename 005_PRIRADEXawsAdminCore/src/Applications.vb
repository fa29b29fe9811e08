Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

''' <summary>
''' The applications of the application pool, loaded once from the current provider.
''' </summary>
Public Class Applications
  Inherits ApplicationCollection
  Implements IStorable

  ''' <summary>
  ''' Each instance takes the provider current at its creation and uses it for both loading and
  ''' storing.
  ''' </summary>
  Private ReadOnly _provider As IDataProvider = Provider.GetCurrentProvider
  Private Shared _list As Applications

  ''' <summary>
  ''' Created and loaded on first access only; later reads return that same instance.
  ''' </summary>
  Public Shared ReadOnly Property List As Applications
    Get
      ' The first read creates and loads the shared list. Every later read returns that same
      ' instance, and no reload happens.
      If _list Is Nothing Then
        _list = New Applications()
        _list.LoadApplications()
      End If
      Return _list
    End Get
  End Property

  Friend Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Items are added as loaded, and MarkAsNotModified follows, so the initial load is not seen as
  ''' pending changes by Store.
  ''' </summary>
  Private Sub LoadApplications()
    Clear()
    For Each application In _provider.GetApplications()
      Add(application, ObjectSource.Loaded)
    Next
    MarkAsNotModified()
  End Sub

  ''' <summary>
  ''' Removals run first, then edits, then additions.
  ''' </summary>
  Public Sub Store() Implements IStorable.Store
    ' Each application calls the provider and clears its own state. MarkAsStored then empties the
    ' collection's pending lists.
    For Each application In RemovedItems
      application.Remove(_provider)
    Next
    For Each application In ModifiedItems
      application.Edit(_provider)
    Next
    For Each application In AddedItems
      application.Add(_provider)
    Next
    MarkAsStored()
  End Sub

  Friend Sub ProcessItems(filter As Func(Of Application, Boolean), action As Action(Of Application))
    ' This filters the shared List, not necessarily the instance it is called on.
    For Each application In List.Values.Where(filter)
      action(application)
    Next
  End Sub

End Class


''' <summary>
''' The application groups of the application pool, loaded once from the current provider.
''' </summary>
Public Class ApplicationGroups
  Inherits ApplicationGroupCollection
  Implements IStorable

  Private ReadOnly _provider As IDataProvider = Provider.GetCurrentProvider
  Private Shared _list As ApplicationGroups

  Public Shared ReadOnly Property List As ApplicationGroups
    Get
      ' The group list is created and loaded on first access. Later reads return that same
      ' instance.
      If _list Is Nothing Then
        _list = New ApplicationGroups()
        _list.LoadApplicationGroups()
      End If
      Return _list
    End Get
  End Property

  Friend Sub New()
    MyBase.New()
  End Sub

  Private Sub LoadApplicationGroups()
    Clear()
    ' Groups arrive already built from stored data and are added as loaded. MarkAsNotModified
    ' keeps the load from counting as a change.
    For Each group In _provider.GetApplicationGroups()
      Add(group, ObjectSource.Loaded)
    Next
    MarkAsNotModified()
  End Sub

  Public Function GetApplicationGroupsReferencingTo(application As Application) As List(Of ApplicationGroup)
    ' A group matches when its members contain the application's ID. The result is an empty list
    ' when no group does.
    Return Values.Where(Function(group) group.Applications.ContainsKey(application.ID)).ToList()
  End Function

  Public Sub Store() Implements IStorable.Store
    ' Removals come first, then edits, then additions. For each group, Remove, Edit or Add clears
    ' references or marks referencing remarks as needed.
    For Each group In RemovedItems
      group.Remove(_provider)
    Next
    For Each group In ModifiedItems
      group.Edit(_provider)
    Next
    For Each group In AddedItems
      group.Add(_provider)
    Next
    MarkAsStored()
  End Sub

  Friend Sub ProcessItems(filter As Func(Of ApplicationGroup, Boolean), action As Action(Of ApplicationGroup))
    ' As in Applications, this filters the shared List, not necessarily this instance.
    For Each group In List.Values.Where(filter)
      action(group)
    Next
  End Sub

End Class
