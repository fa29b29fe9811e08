' Extends a named dictionary with a recursion-enabled reader/writer lock and tracks, per key,
' whether each entry was added, loaded or removed since the last store. Readers take the read
' lock, while Add, Remove and Clear take the write lock, update _statusDict and _removedItems,
' attach or detach the item's Modified handler and call MarkAsModified, which raises the
' collection's own Modified event. A change reported by any held item reaches HandlesModified and
' marks the whole dictionary as modified. AddedItems, ModifiedItems, AddedAndModifiedItems and
' RemovedItems report what must be saved, and MarkAsStored then turns Added into Loaded, forgets
' removed entries and resets the status to Loaded.
Namespace Collections.ThreadSafe

    ''' <summary>
    ''' A thread safe persistent dictionary
    ''' </summary>
    ''' <typeparam name="X">Type parameter for the key</typeparam>
    ''' <typeparam name="Y">Type parameter for the value. Must implement IPersistenceStatus</typeparam>
    Public Class PersistentDictionary(Of X, Y As Persistency.IPersistenceStatus)

        Inherits Collections.NamedDictionary(Of X, Y)
        Implements Persistency.IPersistenceStatus

#Region " Attributes and Properties "

        ''' <summary>
        ''' Per-key bookkeeping: Added for entries added since the last store, Loaded for entries
        ''' that came from storage, RemovedLoaded for loaded entries removed since then. A key can
        ''' stay here after it has left the base dictionary.
        ''' </summary>
        Private _statusDict As Dictionary(Of X, CollectionItemStatus)
        ''' <summary>
        ''' Loaded items removed since the last store, kept so RemovedItems can still hand them out
        ''' until MarkAsStored clears them.
        ''' </summary>
        Private _removedItems As Dictionary(Of X, Y)
        ''' <summary>
        ''' Recursion is enabled because many members here call other locked members on the same
        ''' thread, such as ModifiedItems reading Me(key) or SortedValues reading Values, which
        ''' enter the read lock again.
        ''' </summary>
        Private _readWriteLock As New Threading.ReaderWriterLockSlim(Threading.LockRecursionPolicy.SupportsRecursion)

#End Region 'Attributes and Properties

#Region " Thread safe elements "
#Region " ReadWriteLock "

        ''' <summary>
        ''' Exposing the lock lets callers hold it around several calls in a row; because it
        ''' supports recursion, the members they call can still enter it from the same thread.
        ''' </summary>
        Public ReadOnly Property ReadWriteLock() As Threading.ReaderWriterLockSlim
            Get
                Return _readWriteLock
            End Get
        End Property

#End Region 'ReadWriteLock
#Region " Items Property Overrides "
#Region " Readers "

        ''' <summary>
        ''' Each reader below wraps the base member in the read lock, so it cannot run while Add,
        ''' Remove, Clear or MarkAsStored holds the write lock.
        ''' </summary>
        Public Shadows ReadOnly Property Count() As Integer
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Return MyBase.Count
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Default Public Overloads ReadOnly Property Item(ByVal key As X) As Y
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Return MyBase.Item(key)
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public Shadows ReadOnly Property Keys() As Dictionary(Of X, Y).KeyCollection
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Return MyBase.Keys
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public Shadows ReadOnly Property Values() As Dictionary(Of X, Y).ValueCollection
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Return MyBase.Values
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns a shallow copy of the values split between several ValueLists
        ''' </summary>
        Public Shadows ReadOnly Property Values(ByVal quantity As Integer) As Dictionary(Of X, Y).ValueCollection()
            Get
                _readWriteLock.EnterReadLock()
                Try
                    ' Splits the values into chunks of quantity items. Example: 7 items with
                    ' quantity 3 gives 7 \ 3 = 2 plus 1 for the remainder, so 3 chunks of 3, 3 and
                    ' 1.
                    Dim itemCount As Integer = MyBase.Count
                    If itemCount > 0 Then
                        Dim listCount As Integer = 0
                        listCount = itemCount \ quantity
                        If itemCount Mod quantity <> 0 Then
                            listCount += 1
                        End If
                        Dim result(listCount - 1) As Dictionary(Of X, Y).ValueCollection
                        Dim vals(itemCount - 1) As Y
                        Dim keys(itemCount - 1) As X
                        ' Keys and values are copied from the same dictionary under the same lock,
                        ' so index i in both arrays belongs to the same entry.
                        MyBase.Values.CopyTo(vals, 0)
                        MyBase.Keys.CopyTo(keys, 0)

                        ' Runs across all chunks, so each chunk continues where the previous one
                        ' stopped instead of starting again at zero.
                        Dim absoluteCounter As Integer = 0

                        For listIndex As Integer = 0 To result.GetUpperBound(0)
                            Dim tempDict As New Dictionary(Of X, Y)
                            For itemIndex As Integer = listIndex * quantity To listIndex * quantity + quantity - 1
                                tempDict.Add(keys(absoluteCounter), vals(absoluteCounter))
                                ' Stops the last chunk early when the final item is reached; with
                                ' 7 items and quantity 3, the third chunk ends after adding index
                                ' 6.
                                If absoluteCounter + 1 = itemCount Then
                                    Exit For
                                Else
                                    absoluteCounter += 1
                                End If
                            Next
                            ' Each chunk is backed by its own new dictionary, so later changes to
                            ' this collection do not alter it, though the item objects are shared.
                            result(listIndex) = New Dictionary(Of X, Y).ValueCollection(tempDict)
                        Next

                        Return result
                    Else
                        ' With no items, the result is a one-element array that holds the base
                        ' Values collection.
                        Return New Dictionary(Of X, Y).ValueCollection() {MyBase.Values}
                    End If
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

#End Region 'Readers
#Region " Special List Filters on Items "

        Public Overloads ReadOnly Property PersistenceStatus() As Persistency.PersistenceStatus Implements Persistency.IPersistenceStatus.PersistenceStatus
            Get
                ' Starts as New, becomes Modified through MarkAsModified and returns to Loaded
                ' only through MarkAsStored.
                Return _persistenceStatus
            End Get
        End Property

#Region " Items in Statii "

        Public ReadOnly Property RemovedItems() As List(Of Y)
            Get
                _readWriteLock.EnterReadLock()
                Try
                    ' Builds a new list so the caller can keep it after the lock is released.
                    Dim tList As New List(Of Y)
                    For Each tItem As Y In _removedItems.Values
                        tList.Add(tItem)
                    Next
                    Return tList
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public ReadOnly Property AddedItems() As List(Of Y)
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Dim tList As New List(Of Y)
                    ' Only keys still marked Added qualify; such keys are always present in the
                    ' base dictionary because Remove and Clear drop their status entries.
                    For Each tKVP As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
                        If tKVP.Value = CollectionItemStatus.Added Then
                            tList.Add(MyBase.Item(tKVP.Key))
                        End If
                    Next
                    Return tList
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public ReadOnly Property ModifiedItems() As List(Of Y)
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Dim tList As New List(Of Y)
                    For Each tKVP As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
                        ' A Loaded entry counts as modified when the item's own status is no
                        ' longer Loaded. The Contains check keeps one entry when the same item
                        ' object is stored under several keys.
                        If tKVP.Value = CollectionItemStatus.Loaded Then
                            If Me(tKVP.Key).PersistenceStatus <> Persistency.PersistenceStatus.Loaded Then
                                If Not tList.Contains(Me(tKVP.Key)) Then
                                    tList.Add(Me(tKVP.Key))
                                End If
                            End If
                        End If
                    Next
                    Return tList
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public ReadOnly Property AddedAndModifiedItems() As List(Of Y)
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Dim tList As New List(Of Y)
                    For Each tKVP As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
                        ' Combines AddedItems and ModifiedItems in one pass, with the same
                        ' duplicate check, so an item shared by an added key and a modified key
                        ' appears once.
                        If tKVP.Value = CollectionItemStatus.Added OrElse (tKVP.Value = CollectionItemStatus.Loaded AndAlso Me(tKVP.Key).PersistenceStatus <> Persistency.PersistenceStatus.Loaded) Then
                            If Not tList.Contains(Me(tKVP.Key)) Then
                                tList.Add(Me(tKVP.Key))
                            End If
                        End If
                    Next
                    Return tList
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

#End Region 'Items in Statii
#Region " Sorting "

        Public ReadOnly Property SortedValues(ByVal member As String, ByVal direction As SortDirection) As List(Of Y)
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Dim l As New List(Of Y)
                    ' Values takes the read lock again on this thread, which the recursive lock
                    ' allows.
                    l.AddRange(Values)
                    ' MemberComparer orders the items by the named member in the given direction;
                    ' List.Sort is not stable, so items that compare equal may come out in any
                    ' order.
                    Dim mSort As New MemberComparer(Of Y)(member, direction)
                    l.Sort(mSort)

                    Return l
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public ReadOnly Property SortedValues(ByVal member() As String, ByVal direction As SortDirection) As List(Of Y)
            Get
                _readWriteLock.EnterReadLock()
                Try
                    Dim l As New List(Of Y)
                    l.AddRange(Values)
                    Dim mSort As New MemberComparer(Of Y)(member, direction)
                    l.Sort(mSort)

                    Return l
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public ReadOnly Property SortedValues(ByVal quantity As Integer, ByVal member As String, ByVal direction As SortDirection) As List(Of Y)()
            Get
                _readWriteLock.EnterReadLock()
                Try
                    ' Same chunking as Values(quantity), applied to the sorted list, so chunk 0
                    ' holds the first quantity items in sort order.
                    Dim itemCount As Integer = MyBase.Count
                    If itemCount > 0 Then
                        Dim listCount As Integer = 0
                        listCount = itemCount \ quantity
                        If itemCount Mod quantity <> 0 Then
                            listCount += 1
                        End If
                        Dim result(listCount - 1) As List(Of Y)
                        Dim items As List(Of Y) = Me.SortedValues(member, direction)

                        Dim absoluteCounter As Integer = 0

                        For listIndex As Integer = 0 To result.GetUpperBound(0)
                            ' Capacity is preset to quantity; only the last chunk can hold fewer
                            ' items.
                            result(listIndex) = New List(Of Y)(quantity)
                            For itemIndex As Integer = listIndex * quantity To listIndex * quantity + quantity - 1
                                result(listIndex).Add(items(absoluteCounter))
                                If absoluteCounter + 1 = itemCount Then
                                    Exit For
                                Else
                                    absoluteCounter += 1
                                End If
                            Next
                        Next

                        Return result
                    Else
                        ' With no items, the result is a one-element array whose only element is
                        ' Nothing.
                        Dim result(0) As List(Of Y)
                        result.Initialize()
                        Return result
                    End If
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property

        Public ReadOnly Property SortedValues(ByVal quantity As Integer, ByVal member() As String, ByVal direction As SortDirection) As List(Of Y)()
            Get
                _readWriteLock.EnterReadLock()
                Try
                    ' Same as the overload above, but sorts by several members in turn.
                    Dim itemCount As Integer = MyBase.Count
                    If itemCount > 0 Then
                        Dim listCount As Integer = 0
                        listCount = itemCount \ quantity
                        If itemCount Mod quantity <> 0 Then
                            listCount += 1
                        End If
                        Dim result(listCount - 1) As List(Of Y)
                        Dim items As List(Of Y) = Me.SortedValues(member, direction)

                        Dim absoluteCounter As Integer = 0

                        For listIndex As Integer = 0 To result.GetUpperBound(0)
                            result(listIndex) = New List(Of Y)(quantity)
                            For itemIndex As Integer = listIndex * quantity To listIndex * quantity + quantity - 1
                                result(listIndex).Add(items(absoluteCounter))
                                If absoluteCounter + 1 = itemCount Then
                                    Exit For
                                Else
                                    absoluteCounter += 1
                                End If
                            Next
                        Next

                        Return result
                    Else
                        Dim result(0) As List(Of Y)
                        result.Initialize()
                        Return result
                    End If
                Finally
                    _readWriteLock.ExitReadLock()
                End Try
            End Get
        End Property


#End Region 'Sorting
#Region " Searching "

        Public Overloads Function ContainsKey(ByVal key As X) As Boolean
            _readWriteLock.EnterReadLock()
            Try
                Return MyBase.ContainsKey(key)
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Function

        Public Overloads Function ContainsValue(ByVal value As Y) As Boolean
            _readWriteLock.EnterReadLock()
            Try
                Return MyBase.ContainsValue(value)
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Function

#End Region 'Searching
#Region " Enumeration "

        ''' <summary>
        ''' Returns an enumerator for the underlying dictionary. For thread safe ForEach-Loops use <code>For Each KVP As KeyValuePair(Of X, Y) in PersistentDictionary(Of X,Y)</code> instead.
        ''' </summary>
        ''' <remarks>See Also: PersistentDictionary(Of X,Y).Values()</remarks>
        Public Overloads Function GetEnumerator() As Dictionary(Of X, Y).Enumerator
            _readWriteLock.EnterReadLock()
            Try
                ' Enumerates a copy built under the read lock with the same comparer, so later
                ' writes to this dictionary do not disturb a loop over it.
                Return New Dictionary(Of X, Y)(Me, Comparer).GetEnumerator
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Function

#End Region 'Enumeration
#Region " Others Item Retrieval "

        ''' <summary>
        ''' Think of it as <code>Me.ContainsKey(Key) ? Item : Nothing</code>
        ''' </summary>
        ''' <returns>True for success, false for failure</returns>
        Public Overloads Function TryGetValue(ByVal key As X, ByRef value As Y) As Boolean
            _readWriteLock.EnterReadLock()
            Try
                ' On a missing key, value is set to the default of Y and False is returned.
                Return MyBase.TryGetValue(key, value)
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Function

#End Region 'Others
#End Region 'Special List Filters
#End Region 'Item Property Overrides
#Region " Item Manipulators "
#Region " Adders "

        Public Overloads Sub Add(ByVal key As X, ByVal value As Y)
            ' Without a source, the entry is treated as new and the collection is marked modified.
            Add(key, value, ObjectSource.Added) 'default
        End Sub

        Public Overloads Sub Add(ByVal key As X, ByVal value As Y, ByVal objectSource As ObjectSource)
            _readWriteLock.EnterWriteLock()
            Try
                ' The base Add runs first, so if it throws, no handler is attached and no status
                ' changes.
                MyBase.Add(key, value)

                ' Subscribing here makes any later change to the item mark the collection modified
                ' through HandlesModified.
                AddHandler value.Modified, AddressOf HandlesModified

                ' A status entry for a key that is not in the base dictionary belongs to a removed
                ' loaded item; adding it again restores it to Loaded and drops it from the removed
                ' list, so it will not be reported for deletion.
                If _statusDict.ContainsKey(key) Then
                    _statusDict(key) = CollectionItemStatus.Loaded

                    _removedItems.Remove(key)
                    MarkAsModified()
                Else
                    ' A Loaded source is recorded without marking the collection modified, since
                    ' the item already matches storage. Any other source value adds no status
                    ' entry.
                    If objectSource = ObjectSource.Loaded Then
                        _statusDict.Add(key, CollectionItemStatus.Loaded)
                    ElseIf objectSource = ObjectSource.Added Then
                        _statusDict.Add(key, CollectionItemStatus.Added)
                        MarkAsModified()
                    End If
                End If
            Finally
                _readWriteLock.ExitWriteLock()
            End Try
        End Sub

#End Region 'Adders
#Region " Removers "

        Public Overloads Function Remove(ByVal key As X) As Boolean
            _readWriteLock.EnterWriteLock()
            Try
                ' The item is read before removal so its handler can be detached and, if it was
                ' loaded, kept for RemovedItems.
                Dim tItem As Y = MyBase.Item(key)
                MyBase.Remove(key)
                RemoveHandler tItem.Modified, AddressOf HandlesModified
                ' Entries never stored (Added) or never tracked are simply forgotten; Loaded
                ' entries become RemovedLoaded so the deletion can be saved.
                If Not _statusDict.ContainsKey(key) OrElse _statusDict(key) = CollectionItemStatus.Added Then
                    _statusDict.Remove(key)
                Else
                    _statusDict(key) = CollectionItemStatus.RemovedLoaded
                    _removedItems.Add(key, tItem)
                End If
                MarkAsModified()

                ' Returns True whenever it completes; a missing key is reported by the lookup
                ' above rather than by a False result.
                Return True
            Finally
                _readWriteLock.ExitWriteLock()
            End Try
        End Function

        Public Shadows Sub Clear()
            _readWriteLock.EnterWriteLock()
            Try
                Dim tItem As Y
                Dim loadedKeys As New List(Of X)
                Dim addKeys As New List(Of X)
                ' Keys are gathered first so _statusDict is not changed while it is being
                ' enumerated. Keys already RemovedLoaded are left as they are.
                For Each tKVP As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
                    If tKVP.Value = CollectionItemStatus.Added Then
                        addKeys.Add(tKVP.Key)
                    ElseIf tKVP.Value = CollectionItemStatus.Loaded Then
                        loadedKeys.Add(tKVP.Key)
                    End If
                Next
                ' Every Loaded item moves to _removedItems, as if removed one by one.
                For Each key As X In loadedKeys
                    tItem = MyBase.Item(key)
                    _statusDict(key) = CollectionItemStatus.RemovedLoaded
                    _removedItems.Add(key, tItem)
                    RemoveHandler tItem.Modified, AddressOf HandlesModified
                Next
                For Each key As X In addKeys
                    tItem = MyBase.Item(key)
                    _statusDict.Remove(key)
                    RemoveHandler tItem.Modified, AddressOf HandlesModified
                Next
                ' The base entries are cleared only after every tracked item has been read from
                ' it.
                MyBase.Clear()
                MarkAsModified()
            Finally
                _readWriteLock.ExitWriteLock()
            End Try
        End Sub

#End Region 'Removers
#End Region 'Item Manipulators
#End Region

#Region " Handle Persistency Events "

        ''' <summary>
        ''' Attached to each item's Modified event by Add and detached by Remove and Clear.
        ''' </summary>
        Private Sub HandlesModified(ByVal sender As Object)
            ' A thread holding only the read lock cannot take the write lock. Writers are
            ' already excluded, so the status is set under the read lock.
            If _readWriteLock.IsReadLockHeld AndAlso Not _readWriteLock.IsWriteLockHeld Then
                MarkAsModified()
                Return
            End If
            ' From a thread that already holds the write lock, this re-enters it, which the
            ' recursive lock allows.
            _readWriteLock.EnterWriteLock()
            Try
                MarkAsModified()
            Finally
                _readWriteLock.ExitWriteLock()
            End Try
        End Sub

        Public Sub MarkAsStored()
            _readWriteLock.EnterWriteLock()
            Try
                ' Removed entries are considered deleted in storage, so their status entries and
                ' the removed list are dropped.
                For Each key As X In _removedItems.Keys
                    _statusDict.Remove(key)
                Next
                _removedItems.Clear()

                ' A new dictionary with the same comparer is built rather than changing values
                ' while enumerating the keys; Added becomes Loaded and other statuses carry over.
                Dim tStatusList As New Dictionary(Of X, CollectionItemStatus)(_statusDict.Comparer)
                Dim tStatus As CollectionItemStatus
                For Each key As X In _statusDict.Keys
                    tStatus = _statusDict(key)
                    If tStatus = CollectionItemStatus.Added Then tStatus = CollectionItemStatus.Loaded
                    tStatusList.Add(key, tStatus)
                Next
                _statusDict = tStatusList
                ' Sets the status back to Loaded without raising Modified.
                MarkAsNotModified()
            Finally
                _readWriteLock.ExitWriteLock()
            End Try
        End Sub

#End Region 'Handle Persistency Events

#Region " IPersistenceStatus "
#Region " Function "

        Dim _persistenceStatus As Persistency.PersistenceStatus = Persistency.PersistenceStatus.[New]
        ''' <summary>
        ''' Raises Modified on every call, not just the first. Every call here is made under the
        ''' lock, so handlers run inside it.
        ''' </summary>
        Protected Sub MarkAsModified()
            ' Raises Modified even when the status was already Modified.
            _persistenceStatus = Persistency.PersistenceStatus.Modified
            RaiseEvent Modified(Me)
        End Sub

        Protected Sub MarkAsNotModified()
            _persistenceStatus = Persistency.PersistenceStatus.Loaded
        End Sub

#End Region 'Function
#Region " Events "

        Public Event Modified(ByVal sender As Object) Implements Persistency.IPersistenceStatus.Modified
        Public Event Deleted(ByVal sender As Object) Implements Persistency.IPersistenceStatus.Deleted

#End Region 'Events
#End Region 'IPersistenceStatus

        Public Sub New(ByVal name As String, ByVal comparer As IEqualityComparer(Of X))
            MyBase.New(name, comparer)
            ' The tracking dictionaries use the same comparer as the base, so a key matches in all
            ' three.
            _statusDict = New Dictionary(Of X, CollectionItemStatus)(comparer)
            _removedItems = New Dictionary(Of X, Y)(comparer)
        End Sub

        Public Sub New(ByVal name As String)
            MyBase.New(name)
            ' Without a comparer, the tracking dictionaries use the default equality for X.
            _statusDict = New Dictionary(Of X, CollectionItemStatus)
            _removedItems = New Dictionary(Of X, Y)
        End Sub

    End Class


End Namespace
