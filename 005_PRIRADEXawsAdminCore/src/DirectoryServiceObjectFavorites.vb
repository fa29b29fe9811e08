' Keeps favorite directory objects in a persistent dictionary keyed by entity ID, loaded once from
' the current data provider into the shared List and written back by Store. Lookup and removal
' match entries by Entity.Equals (same runtime type, identifier value and source), not by ID, so a
' freshly searched entity still finds its stored favorite. ObjectIdentifier sorts a raw identifier
' string into distinguished name or plain ID.
Imports PRIRADEX.Utils.Collections

#Region "directoryserviceobjectfavorites"

Public Class DirectoryServiceObjectFavoriteCollection
  Inherits PersistentDictionary(Of Guid, DirectoryService.Entity)

  Public Sub New()
    MyBase.new(NameOf(DirectoryServiceObjectFavoriteCollection))
  End Sub

  Public Overloads Sub Add(ByVal value As DirectoryService.Entity)
    MyBase.Add(value.ID, value)
  End Sub
  Public Overloads Sub Add(ByVal value As DirectoryService.Entity, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Finds the stored entry by Equals and removes it by that entry's ID, because the given instance
  ''' may carry a different Guid than the one the dictionary holds; when nothing matches, nothing is
  ''' removed.
  ''' </summary>
  Public Overloads Sub Remove(ByVal value As DirectoryService.Entity)

    Dim entity As DirectoryService.Entity = GetDirectoryServiceObjectFavoriteEntity(value)

    If Not entity Is Nothing Then
      Remove(entity.ID)
    End If
  End Sub

  Public Overloads Sub Remove(ByVal entities As List(Of DirectoryService.Entity))
    For Each directoryServiceObjectFavorite As DirectoryService.Entity In entities
      Me.Remove(directoryServiceObjectFavorite)
    Next
  End Sub

  ''' <summary>
  ''' gets entity from list that has same objectId, doesn't care about name
  ''' </summary>
  ''' <param name="entity"></param>
  ''' <remarks></remarks>
  Public Function GetDirectoryServiceObjectFavoriteEntity(entity As DirectoryService.Entity) As DirectoryService.Entity

    ' Linear scan: the first entry whose Equals accepts the argument is returned.
    For Each entry In Me
      If entry.Value.Equals(entity) Then
        Return entry.Value
      End If
    Next

    Return Nothing

  End Function

  Public Function ContainsEntity(entity As DirectoryService.Entity) As Boolean

    Return Me.Any(Function(entry)
                    Return entry.Value.Equals(entity)
                  End Function)
  End Function
End Class

Public Class DirectoryServiceObjectFavorites
  Inherits DirectoryServiceObjectFavoriteCollection
  Implements IStorable


#Region "fields"
  Private ReadOnly _provider As Data.IDataProvider

#End Region


#Region "properties"

  Private Shared _list As DirectoryServiceObjectFavorites
  Private Shared ReadOnly SyncObject As New Object
  ''' <summary>
  ''' Created lazily under SyncObject; _list is assigned only after loading finishes, so if loading
  ''' throws it stays Nothing and the next access tries again.
  ''' </summary>
  Public Shared ReadOnly Property List As DirectoryServiceObjectFavorites
    Get

      SyncLock SyncObject
        If _list Is Nothing Then
          Dim favorites = New DirectoryServiceObjectFavorites
          favorites.LoadDirectoryServiceObjectFavorites()
          _list = favorites
        End If
      End SyncLock

      Return _list
    End Get
  End Property

#End Region


#Region "construction and initialization"

  Friend Sub New()
    MyBase.New()
    ' This provider serves both the initial load and every later Store.
    _provider = Core.Data.Provider.GetCurrentProvider()
  End Sub

  Private Sub LoadDirectoryServiceObjectFavorites()

    Dim directoryServiceObjectFavorites As List(Of DirectoryService.Entity) = _provider.GetDirectoryServiceObjectFavorites()
    For Each directoryServiceObjectFavorite As DirectoryService.Entity In directoryServiceObjectFavorites
      ' Entries are added with ObjectSource.Loaded and the change state is reset afterwards, so
      ' the collection starts out unmodified.
      MyBase.Add(directoryServiceObjectFavorite, ObjectSource.Loaded)
    Next

    MarkAsNotModified()

  End Sub

#End Region

#Region "storage"

  ''' <summary>
  ''' store new, modified and removed objects, called from list object
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub Store() Implements IStorable.Store
    ' Removals run first, then edits, then additions; each entity call goes to _provider and then
    ' sets that entity's own state (Remove marks it deleted, Edit and Add mark it loaded).
    For Each directoryServiceObjectFavorite As DirectoryService.Entity In RemovedItems
      directoryServiceObjectFavorite.Remove(_provider)
    Next

    For Each directoryServiceObjectFavorite As DirectoryService.Entity In ModifiedItems
      directoryServiceObjectFavorite.Edit(_provider)
    Next

    For Each directoryServiceObjectFavorite As DirectoryService.Entity In AddedItems
      directoryServiceObjectFavorite.Add(_provider)
    Next

    MarkAsStored()
  End Sub

#End Region

  Public Function GetFavoritesReferencingTo(source As IDirectoryServiceSource) As List(Of DirectoryService.Entity)

    Dim result As New List(Of DirectoryService.Entity)

    ' Reads the shared List, not this instance, and compares source IDs ignoring case.
    For Each dso In DirectoryServiceObjectFavorites.List.Values.OfType(Of DirectoryService.Entity)()
      If String.Equals(dso.Source.ID, source.ID, StringComparison.InvariantCultureIgnoreCase) Then
        result.Add(dso)
      End If
    Next

    Return result
  End Function

End Class

#End Region

#Region "Class ObjectIdentifier"

Public Class ObjectIdentifier
#Region "properties"

  Public ReadOnly Property Type As ObjectIdentifierType

  Public ReadOnly Property Value As String

#End Region

#Region "constructors"

  Private Sub New(type As ObjectIdentifierType, value As String)
    _Type = type
    _Value = value
  End Sub

#End Region

#Region "overrides"

  ''' <summary>
  ''' Any "DC=" in any case makes the value a distinguished name: "CN=Ann,OU=Staff,DC=corp,DC=local"
  ''' gives DistinguishedName, while a GUID string gives Id.
  ''' </summary>
  Public Shared Function Parse(value As String) As ObjectIdentifier

    Dim type = ObjectIdentifierType.Id

    If value.IndexOf("DC=", StringComparison.InvariantCultureIgnoreCase) >= 0 Then
      type = ObjectIdentifierType.DistinguishedName
    End If
    Return New ObjectIdentifier(type, value)
  End Function

  Public Overrides Function Equals(obj As Object) As Boolean

    Dim otherObjectIdentifier = TryCast(obj, ObjectIdentifier)

    If otherObjectIdentifier Is Nothing Then
      Return False
    Else
      ' Both the type and the exact, case-sensitive value must match.
      Return Type = otherObjectIdentifier.Type AndAlso
             String.Equals(Value, otherObjectIdentifier.Value)
    End If
  End Function

#End Region

End Class

#End Region
