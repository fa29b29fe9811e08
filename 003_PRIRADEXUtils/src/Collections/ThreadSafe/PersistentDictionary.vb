' Wraps a named dictionary of persistable items so that threads share it through one recursive
' reader/writer lock and each key's lifecycle is tracked for storage. Reads take the read lock and
' changes take the write lock, and item Modified events are routed back into the same lock. Add,
' Remove and Clear keep _statusDict and _removedItems in step with the base dictionary.
' AddedItems, ModifiedItems, AddedAndModifiedItems and RemovedItems tell a storage step what to
' write. MarkAsStored then folds those states back to Loaded, so it must run only after that
' storage step completes.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Threading
Imports PRIRADEX.Utils.Persistency

Namespace Collections.ThreadSafe
Public Class PersistentDictionary(Of TKey, TValue As IPersistenceStatus)
    Inherits NamedDictionary(Of TKey, TValue)
    Implements IPersistenceStatus

#Region " Fields "
    Private _readWriteLock As New ReaderWriterLockSlim(LockRecursionPolicy.SupportsRecursion) 'Provides a lock that is used to manage access to the lists when accessed by different threads

    Private _persistenceStatus As PersistenceStatus = PersistenceStatus.New 'The current persistence status

    Private _statusDict As New Dictionary(Of TKey, CollectionItemStatus)(Comparer) 'Holds status information about the different items in the collection

    Private _removedItems As New Dictionary(Of TKey, TValue)(Comparer) 'Holds removed items in case the collection needs to be stored
#End Region

    ''' <summary>
    ''' Every constructor only forwards to the base; the field initializers that read Comparer run
    ''' after the base constructor returns, so the status and removed-item dictionaries match keys
    ''' the same way as the base.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal comparer As IEqualityComparer(Of TKey))
        MyBase.New(name, comparer)
    End Sub

    Public Sub New(ByVal name As String, ByVal capacity As Integer, ByVal comparer As IEqualityComparer(Of TKey))
        MyBase.New(name, capacity, comparer)
    End Sub

    Public Sub New(ByVal name As String)
        MyBase.New(name)
    End Sub

    Public Sub New(ByVal name As String, ByVal capacity As Integer)
        MyBase.New(name, capacity)
    End Sub

#Region " Lock Properites "
    ''' <summary>
    ''' Keys and Values return views that are enumerated after those members have released the
    ''' lock, so a caller must hold this lock itself across such enumeration. GetEnumerator
    ''' enumerates a copy taken under the lock.
    ''' </summary>
    Public ReadOnly Property ReadWriteLock() As ReaderWriterLockSlim
        Get
            Return _readWriteLock
        End Get
    End Property
#End Region

#Region " Define some general functionality from T(ReadOnly)Dictionary that was missing in the NamedDictionary class "
    ''' <summary>
    ''' Count, Item, ContainsKey, ContainsValue and TryGetValue each hide the base member and wrap
    ''' it in the read lock, so they never see a half-finished Add, Remove or Clear.
    ''' </summary>
    Public Overloads ReadOnly Property Count() As Integer
        Get
            _readWriteLock.EnterReadLock()
            Try
                Return MyBase.Count
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal key As TKey) As TValue
        Get
            _readWriteLock.EnterReadLock()
            Try
                Return MyBase.Item(key)
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    Public Overloads ReadOnly Property Keys() As Dictionary(Of TKey, TValue).KeyCollection
        Get
            _readWriteLock.EnterReadLock()
            Try
                Return MyBase.Keys
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    Public Overloads ReadOnly Property Values() As Dictionary(Of TKey, TValue).ValueCollection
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
    ''' Splits the values into blocks of at most quantity items in base enumeration order. For
    ''' example, 7 values with quantity 3 give 7 \ 3 = 2 plus 1 for the remainder, so there are
    ''' blocks of 3, 3 and 1.
    ''' </summary>
    Public Overloads ReadOnly Property Values(ByVal quantity As Integer) As Dictionary(Of TKey, TValue).ValueCollection()
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim valCount As Integer = MyBase.Count
                If valCount > 0 Then
                    Dim iterations As Integer = 0
                    iterations = valCount \ quantity
                    If valCount Mod quantity <> 0 Then
                        iterations += 1
                    End If
                    Dim valueBlocks(iterations - 1) As Dictionary(Of TKey, TValue).ValueCollection
                    Dim valueArray(valCount - 1) As TValue
                    Dim keyArray(valCount - 1) As TKey

                    ' Keys and values are copied from the same unchanged dictionary under the read
                    ' lock, so index n in both arrays belongs to the same entry.
                    MyBase.Values.CopyTo(valueArray, 0)
                    MyBase.Keys.CopyTo(keyArray, 0)
                    Dim number As Integer = 0

                    For i As Integer = 0 To valueBlocks.GetUpperBound(0)
                        ' Each block is a new dictionary with the default key comparer rather than
                        ' Comparer, wrapped only to return its value view.
                        Dim block As New Dictionary(Of TKey, TValue)
                        For j As Integer = i * quantity To i * quantity + (quantity - 1)
                            block.Add(keyArray(number), valueArray(number))
                            ' The last item ends the inner loop early, so the final block holds
                            ' just the remainder; number runs across all blocks and is not reset
                            ' per block.
                            If number + 1 = valCount Then Exit For
                            number += 1
                        Next
                        valueBlocks(i) = New Dictionary(Of TKey, TValue).ValueCollection(block)
                    Next
                    Return valueBlocks
                End If
                ' When empty, one block is returned, which is the base's own empty value view.
                Return New Dictionary(Of TKey, TValue).ValueCollection() {MyBase.Values}
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property
#End Region

#Region " Implement all methods from IPersistenceStatus "
    ''' <summary>
    ''' The status starts as New, becomes Modified on any collection or item change, and returns to
    ''' Loaded only through MarkAsStored.
    ''' </summary>
    Public ReadOnly Property PersistenceStatus() As PersistenceStatus Implements IPersistenceStatus.PersistenceStatus
        Get
            Return _persistenceStatus
        End Get
    End Property
#End Region

#Region " Special items that returns the different items based on the status in the _statusDict "
    ''' <summary>
    ''' Returns a list of all items that have been removed since the collection were created.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RemovedItems() As List(Of TValue)
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim result As New List(Of TValue)
                For Each item As TValue In _removedItems.Values
                    result.Add(item)
                Next
                Return result
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Only keys whose status is Added are listed, which covers items added with ObjectSource.New
    ''' since the last MarkAsStored. Removed keys are never looked up in the base.
    ''' </summary>
    Public ReadOnly Property AddedItems() As List(Of TValue)
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim result As New List(Of TValue)
                For Each item As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
                    If item.Value = CollectionItemStatus.Added Then
                        ' MyBase.Item is used instead of Me.Item because the read lock is already
                        ' held here.
                        result.Add(MyBase.Item(item.Key))
                    End If
                Next
                Return result
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    Public ReadOnly Property ModifiedItems() As List(Of TValue)
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim result As New List(Of TValue)
                For Each item As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
                    ' Unlike AddedItems, this path relies on the item's own PersistenceStatus,
                    ' because the collection status stays Loaded when an item changes after
                    ' loading.
                    If item.Value = CollectionItemStatus.Loaded Then 'The Value(item) has been Loaded as NOT-Modified. We check for it's next modification
                        ' The same instance can sit under several keys; it is listed once.
                        If MyBase.Item(item.Key).PersistenceStatus <> PersistenceStatus.Loaded AndAlso Not result.Contains(MyBase.Item(item.Key)) Then result.Add(MyBase.Item(item.Key))
                    End If
                Next
                Return result

            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Combines the rules of AddedItems and ModifiedItems in one pass over _statusDict. Contains
    ''' stops an instance that sits under several keys from being listed twice.
    ''' </summary>
    Public ReadOnly Property AddedAndModifiedItems() As List(Of TValue)
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim result As New List(Of TValue)
                For Each item As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
                    If item.Value = CollectionItemStatus.Added OrElse (item.Value = CollectionItemStatus.Loaded AndAlso MyBase.Item(item.Key).PersistenceStatus <> PersistenceStatus.Loaded) Then
                        If Not result.Contains(MyBase.Item(item.Key)) Then result.Add(MyBase.Item(item.Key))
                    End If
                Next
                Return result
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property
#End Region

#Region " Methods that works with some special sort order "
    Public ReadOnly Property SortedValues(ByVal member As String, ByVal direction As SortDirection) As List(Of TValue)
        Get
            Return SortedValues(New String() {member}, direction)
        End Get
    End Property


    ''' <summary>
    ''' Copies all values and sorts the copy with MemberComparer over the given member names, so the
    ''' base order is unchanged.
    ''' </summary>
    Public ReadOnly Property SortedValues(ByVal member() As String, ByVal direction As SortDirection) As List(Of TValue)
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim result As New List(Of TValue)
                result.AddRange(MyBase.Values)

                result.Sort(New MemberComparer(Of TValue)(member, direction))

                Return result
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property

    Public ReadOnly Property SortedValues(ByVal quantity As Integer, ByVal member As String, ByVal direction As SortDirection) As List(Of TValue)()
        Get
            Return SortedValues(quantity, New String() {member}, direction)
        End Get
    End Property

    ''' <summary>
    ''' Blocking works as in Values(quantity) but on the sorted list. For example, 5 values with
    ''' quantity 2 give lists of 2, 2 and 1.
    ''' </summary>
    Public ReadOnly Property SortedValues(ByVal quantity As Integer, ByVal member() As String, ByVal direction As SortDirection) As List(Of TValue)()
        Get
            _readWriteLock.EnterReadLock()
            Try
                Dim valCount As Integer = MyBase.Count
                If valCount > 0 Then
                    Dim iterations As Integer = 0
                    iterations = valCount \ quantity
                    If valCount Mod quantity <> 0 Then
                        iterations += 1
                    End If
                    Dim valueBlocks(iterations - 1) As List(Of TValue)
                    ' This nested call takes the read lock again on the same thread, which
                    ' LockRecursionPolicy.SupportsRecursion allows.
                    Dim sortedList As List(Of TValue) = Me.SortedValues(member, direction)
                    Dim number As Integer = 0

                    For i As Integer = 0 To valueBlocks.GetUpperBound(0)
                        valueBlocks(i) = New List(Of TValue)(quantity)
                        For j As Integer = i * quantity To i * quantity + (quantity - 1)
                            valueBlocks(i).Add(sortedList(number))
                            If number + 1 = valCount Then Exit For
                            number += 1
                        Next
                    Next
                    Return valueBlocks

                End If
                ' When empty, the result is an array of one empty list rather than an empty array.
                Return New List(Of TValue)() {New List(Of TValue)}
            Finally
                _readWriteLock.ExitReadLock()
            End Try
        End Get
    End Property
#End Region

#Region " Overload methods from NamedDictionary to secure safe access "
    Public Overloads Function ContainsKey(ByVal key As TKey) As Boolean
        _readWriteLock.EnterReadLock()
        Try
            Return MyBase.ContainsKey(key)
        Finally
            _readWriteLock.ExitReadLock()
        End Try
    End Function

    Public Overloads Function ContainsValue(ByVal value As TValue) As Boolean
        _readWriteLock.EnterReadLock()
        Try
            Return MyBase.ContainsValue(value)
        Finally
            _readWriteLock.ExitReadLock()
        End Try
    End Function

    ''' <summary>
    ''' The copy is built with the same Comparer, and the enumerator runs over that copy, so later
    ''' changes to the collection do not affect it.
    ''' </summary>
    Public Overloads Function GetEnumerator() As Dictionary(Of TKey, TValue).Enumerator
        _readWriteLock.EnterReadLock()
        Try
            Return New Dictionary(Of TKey, TValue)(Me, Comparer).GetEnumerator
        Finally
            _readWriteLock.ExitReadLock()
        End Try
    End Function

    Public Overloads Function TryGetValue(ByVal key As TKey, ByRef value As TValue) As Boolean
        _readWriteLock.EnterReadLock()
        Try
            Return MyBase.TryGetValue(key, value)
        Finally
            _readWriteLock.ExitReadLock()
        End Try
    End Function
#End Region

#Region " New overload in order to manage the _statusDict dictionary "
    Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue)
        Me.Add(key, value, ObjectSource.[New]) 'Default is that the Objectsource is New
    End Sub

    ''' <summary>
    ''' If MyBase.Add throws, the handler and status are left untouched, because those steps come
    ''' after it.
    ''' </summary>
    Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue, ByVal objectSource As ObjectSource)
        _readWriteLock.EnterWriteLock()
        Try
            MyBase.Add(key, value)
            AddHandler value.Modified, AddressOf HandlesModified
            ' A key already in _statusDict here was removed earlier from a loaded state. Re-adding
            ' it restores Loaded and takes it out of _removedItems whatever objectSource says, and
            ' it still marks the collection modified.
            If _statusDict.ContainsKey(key) Then
                _statusDict(key) = CollectionItemStatus.Loaded
                _removedItems.Remove(key)
                Me.MarkAsModified()
            Else
                ' A Loaded source does not mark the collection modified. Any other source than
                ' Loaded or New adds no status entry.
                Select Case objectSource
                    Case ObjectSource.Loaded
                        _statusDict.Add(key, CollectionItemStatus.Loaded)
                    Case ObjectSource.[New]
                        _statusDict.Add(key, CollectionItemStatus.Added)
                        Me.MarkAsModified()
                End Select
            End If
        Finally
            _readWriteLock.ExitWriteLock()
        End Try
    End Sub

    ''' <summary>
    ''' Items added since the last store are simply forgotten. Any other tracked item is kept in
    ''' _removedItems so a storage step can still reach it through RemovedItems. When no exception
    ''' occurs, the result is True.
    ''' </summary>
    Public Overloads Function Remove(ByVal key As TKey) As Boolean
        _readWriteLock.EnterWriteLock()
        Try
            Dim item As TValue = MyBase.Item(key)
            MyBase.Remove(key)
            ' Detaching the handler stops a removed item from marking this collection modified
            ' later.
            RemoveHandler item.Modified, AddressOf HandlesModified
            If _statusDict(key) = CollectionItemStatus.Added Then
                _statusDict.Remove(key)
            Else
                _statusDict(key) = CollectionItemStatus.Removed
                _removedItems.Add(key, item)
            End If
            Me.MarkAsModified()
            Return True

        Finally
            _readWriteLock.ExitWriteLock()
        End Try
    End Function

    ''' <summary>
    ''' Keys are collected first and changed afterwards, because _statusDict cannot be modified
    ''' while its For Each is running. Keys already marked Removed appear in neither list and stay
    ''' as they are.
    ''' </summary>
    Public Overloads Sub Clear()
        _readWriteLock.EnterWriteLock()
        Try
            Dim item As TValue
            Dim newKeys As New List(Of TKey)
            Dim oldKeys As New List(Of TKey)

            For Each kvp As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
                If kvp.Value = CollectionItemStatus.Added Then newKeys.Add(kvp.Key)
                If kvp.Value = CollectionItemStatus.Loaded Then oldKeys.Add(kvp.Key)
            Next

            ' Loaded keys move to Removed and keep their item, as in Remove. The item is looked up
            ' before MyBase.Clear, while the key still exists.
            For Each key As TKey In oldKeys
                item = MyBase.Item(key)
                _statusDict(key) = CollectionItemStatus.Removed
                _removedItems.Add(key, item)
                RemoveHandler item.Modified, AddressOf HandlesModified
            Next
            ' Added keys are dropped with no trace, because they were never stored.
            For Each key As TKey In newKeys
                item = MyBase.Item(key)
                _statusDict.Remove(key)
                RemoveHandler item.Modified, AddressOf HandlesModified
            Next

            MyBase.Clear()
            ' MarkAsModified is called even when the collection was already empty.
            Me.MarkAsModified()
        Finally
            _readWriteLock.ExitWriteLock()
        End Try
    End Sub

    ''' <summary>
    ''' Runs when a contained item raises Modified. It may run on a thread that already holds the
    ''' write lock (for example during Add), and recursion lets that thread enter it again.
    ''' </summary>
    Private Overloads Sub HandlesModified(ByVal sender As Object)
        ' A thread holding only the read lock cannot take the write lock. Writers are already
        ' excluded, so the status is set under the read lock.
        If _readWriteLock.IsReadLockHeld AndAlso Not _readWriteLock.IsWriteLockHeld Then
            Me.MarkAsModified()
            Return
        End If
        _readWriteLock.EnterWriteLock()
        Try
            Me.MarkAsModified()
        Finally
            _readWriteLock.ExitWriteLock()
        End Try
    End Sub

    ''' <summary>
    ''' NOTE! This method has to be implemented with care. All modifications to the collection have to be locked until the object has been stored or the removed
    ''' items will be lost.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub MarkAsStored()
        _readWriteLock.EnterWriteLock()
        Try
            'First remove all permantently Removed(read:stored) items from the internal dictionaries
            For Each key As TKey In _removedItems.Keys
                _statusDict.Remove(key)
            Next
            _removedItems.Clear()
            ' The rebuild keeps the same comparer and changes every Added entry to Loaded. For
            ' example, {a: Added, b: Loaded, c: Removed} becomes {a: Loaded, b: Loaded}.
            Dim newStatDict As New Dictionary(Of TKey, CollectionItemStatus)(_statusDict.Comparer)
            Dim collStat As CollectionItemStatus
            For Each key As TKey In _statusDict.Keys
                collStat = _statusDict(key)
                If collStat = CollectionItemStatus.Added Then collStat = CollectionItemStatus.Loaded
                newStatDict.Add(key, collStat)
            Next
            _statusDict = newStatDict
            ' This resets only the collection's own status. Items keep their own
            ' PersistenceStatus, which ModifiedItems still reads.
            Me.MarkAsNotModified()
        Finally
            _readWriteLock.ExitWriteLock()
        End Try
    End Sub
#End Region

#Region " Implementing IPersistenceStatus "
    ''' <summary>
    ''' Called with the lock held, so Modified handlers run inside that lock. It raises the
    ''' event each time, even when the status is already Modified.
    ''' </summary>
    Protected Sub MarkAsModified()
        _persistenceStatus = PersistenceStatus.Modified
        RaiseEvent Modified(Me)
    End Sub

    ''' <summary>
    ''' Unlike MarkAsModified, this raises no event.
    ''' </summary>
    Protected Sub MarkAsNotModified()
        _persistenceStatus = PersistenceStatus.Loaded
    End Sub

    ''' <summary>
    ''' Modified bubbles up to any owner listening, just as this class listens to its own items
    ''' through HandlesModified.
    ''' </summary>
    Public Event Modified(ByVal sender As IPersistenceStatus) Implements IPersistenceStatus.Modified
    Public Event Deleted(ByVal sender As IPersistenceStatus) Implements IPersistenceStatus.Deleted

#End Region
End Class
End Namespace
