''' <summary>
''' Cache of directory objects shared by the whole process, keyed first by source ID, ignoring
''' case, and then by identifier value, with case.
''' </summary>
Public Class DirectoryServiceEntityCache

  Private Shared _cache As Dictionary(Of String, Dictionary(Of String, DirectoryService.Entity))

#Region "properties"

  ''' <summary>
  ''' The in memory cache for the entities of type DirectoryService.Entity.
  ''' </summary>
  Public Shared ReadOnly Property Cache As Dictionary(Of String, Dictionary(Of String, DirectoryService.Entity))
    Get
      If _cache Is Nothing Then
        ' Assigned before the favorites are added, because AddOrUpdate reads Cache again and
        ' would otherwise re-enter this initialisation.
        _cache = New Dictionary(Of String, Dictionary(Of String, DirectoryService.Entity))(StringComparer.OrdinalIgnoreCase)

        ' Seeded once with every stored favorite.
        Dim dsoFavorites As DirectoryServiceObjectFavorites = DirectoryServiceObjectFavorites.List
        For Each dsoFavorite As DirectoryService.Entity In dsoFavorites.Values
          AddOrUpdate(dsoFavorite)
        Next
      End If

      Return _cache
    End Get
  End Property


#End Region

#Region "methods"

  ''' <summary>
  ''' Add or update the given value in the cache.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns>the cached entity</returns>
  Public Shared Function AddOrUpdate(value As DirectoryService.Entity) As DirectoryService.Entity

    Dim objectSidOrId As String = value.Source.ID

    If Not Cache.ContainsKey(objectSidOrId) Then
      Cache.Item(objectSidOrId) = New Dictionary(Of String, DirectoryService.Entity)
    End If

    'check for source id
    If Cache.Item(objectSidOrId).ContainsKey(value.ObjectIdentifier.Value) Then
      'just merge with existing entity
      Dim existingEntity = Cache(objectSidOrId)(value.ObjectIdentifier.Value)
      ' The argument is discarded when an entry exists, so callers must go on with the returned
      ' instance.
      existingEntity.MergeWith(value)
      Return existingEntity
    Else
      Cache(objectSidOrId).Add(value.ObjectIdentifier.Value, value)
      Return value
    End If

  End Function

  ''' <summary>
  ''' Check whether the cache contains an entity with the specified id.
  ''' </summary>
  Public Shared Function ContainsEntity(sourceId As String, objectIdentifier As String) As Boolean
    Return Cache.ContainsKey(sourceId) AndAlso Cache(sourceId).ContainsKey(objectIdentifier)
  End Function

  ''' <summary>
  ''' Get the entity with the specified id. Return Nothing if no such entity is found.
  ''' </summary>
  Public Shared Function GetEntity(sourceId As String, objectIdentifier As String) As DirectoryService.Entity
    If Cache.ContainsKey(sourceId) AndAlso Cache.Item(sourceId).ContainsKey(objectIdentifier) Then
      Return Cache(sourceId)(objectIdentifier)
    Else
      Return Nothing
    End If
  End Function

  ''' <summary>
  ''' Remove the given value from the cache.
  ''' </summary>
  Public Shared Sub Remove(value As DirectoryService.Entity)

    Dim objectSidOrId As String = value.Source.ID

    If Cache.ContainsKey(objectSidOrId) Then
      ' Does nothing when the source or identifier is not cached; an emptied inner dictionary
      ' stays in place.
      Cache(objectSidOrId).Remove(value.ObjectIdentifier.Value)
    End If
  End Sub

#End Region

End Class
