' Keeps a keyed collection of persistable items and tracks, per key, whether each was loaded,
' added or dropped since the last save, so callers can gather what to insert, update or delete.
' PersistentDictionary keeps a status dictionary and a removed-items dictionary in step with the
' base contents through its Add, Remove and Clear overloads. It also hooks each item's Modified
' event so that item changes mark the whole collection Modified. MarkAsStored ends a save cycle.
' NamedDictionary adds a name and KeyException errors to Dictionary, and its ThreadSafe variant
' wraps common members in a reader-writer lock.
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.Utils.Collections.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling


Namespace Collections

  Public Class PersistentDictionary(Of X, Y As IPersistenceStatus)
    Inherits NamedDictionary(Of X, Y)
    Implements IPersistenceStatus

#Region " Collection and status managers "

    'private variable for managing the object's status
    Private _statusDict As New Dictionary(Of X, CollectionItemStatus)(Comparer)
    ' Reference list
    Private _removedItems As New Dictionary(Of X, Y)(Comparer)
    ''' <summary>
    ''' Starts as New, becomes Modified on any tracked change and Loaded after MarkAsStored.
    ''' </summary>
    Private _persistenceStatus As PersistenceStatus = PersistenceStatus.New

    Public Sub New(ByVal name As String, ByVal comparer As IEqualityComparer(Of X))
      MyBase.New(name, comparer)
    End Sub

    Public Sub New(ByVal name As String)
      MyBase.New(name)
    End Sub

    ''' <summary>
    ''' Splits the values into groups of quantity in dictionary order; for example 7 items with
    ''' quantity 3 give 7 \ 3 = 2 groups plus 1 for the remainder, holding 3, 3 and 1 items.
    ''' </summary>
    Default Public ReadOnly Property Values(ByVal quantity As Integer) As Dictionary(Of X, Y).ValueCollection()
      Get
        Dim c As Integer = Count
        Dim retValue() As Dictionary(Of X, Y).ValueCollection

        If c > 0 Then
          Dim groupCount As Integer = 0
          groupCount = c \ quantity
          If c Mod quantity <> 0 Then groupCount += 1
          retValue = New Dictionary(Of X, Y).ValueCollection(groupCount - 1) {}

          Dim valueArray(c - 1) As Y
          Dim keyArray(c - 1) As X
          ' Dictionary enumerates Keys and Values in the same order, so keyArray(j) and
          ' valueArray(j) belong to the same entry.
          MyBase.Values.CopyTo(valueArray, 0)
          Me.Keys.CopyTo(keyArray, 0)


          Dim j As Integer = 0
          For iMain As Integer = 0 To retValue.GetUpperBound(0)
            Dim dictValue As New Dictionary(Of X, Y)

            ' The range of i only bounds the group size; j walks the flat arrays, and the Exit For
            ' on the last entry keeps a short final group from reading past the end.
            For i As Integer = iMain * quantity To iMain * quantity + quantity - 1
              dictValue.Add(keyArray(j), valueArray(j))
              If j + 1 = c Then Exit For
              j += 1
            Next
            retValue(iMain) = New Dictionary(Of X, Y).ValueCollection(dictValue)
          Next
        Else
          ' An empty dictionary yields a one-element array holding its own empty value collection.
          ReDim retValue(0)
          retValue(0) = MyBase.Values
        End If

        Return retValue
      End Get
    End Property

    Public ReadOnly Property PersistenceStatus() As PRIRADEX.Utils.Persistency.PersistenceStatus Implements PRIRADEX.Utils.Persistency.IPersistenceStatus.PersistenceStatus
      Get
        Return _persistenceStatus
      End Get
    End Property

    Public ReadOnly Property RemovedItems() As List(Of Y)
      Get
        Dim retList As New List(Of Y)

        For Each o As Y In _removedItems.Values
          retList.Add(o)
        Next

        Return retList
      End Get
    End Property

    Public ReadOnly Property AddedItems() As List(Of Y)
      Get
        Dim retList As New List(Of Y)

        ' Added keys are always present in the base dictionary, because Remove and Clear delete
        ' Added entries from _statusDict.
        For Each o As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
          If o.Value = CollectionItemStatus.Added Then
            retList.Add(Me.Item(o.Key))
          End If
        Next

        Return retList
      End Get
    End Property

    Public ReadOnly Property ModifiedItems() As List(Of Y)
      Get
        Dim retList As New List(Of Y)

        ' A loaded entry counts as modified when the item itself no longer reports Loaded, so this
        ' relies on each item keeping its own status; Dropped entries are skipped and never looked
        ' up.
        For Each o As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
          If o.Value = CollectionItemStatus.Loaded Then
            If Me.Item(o.Key).PersistenceStatus <> PersistenceStatus.Loaded Then
              retList.Add(Me.Item(o.Key))
            End If
          End If
        Next

        Return retList
      End Get
    End Property

    Public ReadOnly Property AddedAndModifiedItems() As List(Of Y)
      Get
        Dim retList As New List(Of Y)

        For Each o As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
          If o.Value = CollectionItemStatus.Added OrElse _
             (o.Value = CollectionItemStatus.Loaded AndAlso _
              Me.Item(o.Key).PersistenceStatus <> PersistenceStatus.Loaded) Then
            retList.Add(Me.Item(o.Key))
          End If
        Next

        Return retList
      End Get
    End Property

    Public ReadOnly Property SortedValues(ByVal member As String, ByVal direction As SortDirection) As List(Of Y)
      Get
        Return SortedValues(New String() {member}, direction)
      End Get
    End Property

    ''' <summary>
    ''' Sorts a copy of the values with MemberComparer over the given member names, leaving the
    ''' dictionary untouched.
    ''' </summary>
    Public ReadOnly Property SortedValues(ByVal member() As String, ByVal direction As SortDirection) As List(Of Y)
      Get
        Dim retList As New List(Of Y)
        retList.AddRange(MyBase.Values)

        Dim comparer As New MemberComparer(Of Y)(member, direction)
        retList.Sort(comparer)
        Return retList
      End Get
    End Property


    Public ReadOnly Property SortedValues(ByVal quantity As Integer, _
      ByVal member As String, ByVal direction As SortDirection) As List(Of Y)()
      Get
        Return SortedValues(quantity, New String() {member}, direction)
      End Get
    End Property

    ''' <summary>
    ''' Same grouping as the Values indexer but over the sorted list. For an empty dictionary the
    ''' result is a one-element array whose element is Nothing, since Initialize creates no List
    ''' instances.
    ''' </summary>
    Public ReadOnly Property SortedValues(ByVal quantity As Integer, _
      ByVal member() As String, ByVal direction As SortDirection) As List(Of Y)()
      Get
        Dim c As Integer = Count
        Dim retValue() As List(Of Y)

        If c > 0 Then
          Dim groupCount As Integer = 0
          groupCount = c \ quantity
          If c Mod quantity <> 0 Then groupCount += 1
          retValue = New List(Of Y)(groupCount - 1) {}

          Dim sortList As List(Of Y) = SortedValues(member, direction)
          Dim j As Integer = 0
          For iMain As Integer = 0 To retValue.GetUpperBound(0)
            retValue(iMain) = New List(Of Y)(quantity)

            For i As Integer = iMain * quantity To iMain * quantity + quantity - 1
              retValue(iMain).Add(sortList(j))
              If j + 1 = c Then Exit For
              j += 1
            Next
          Next
        Else
          ReDim retValue(0)
          retValue.Initialize()
        End If

        Return retValue
      End Get
    End Property

    ''' <summary>
    ''' Values added without a source count as new items from the data portal, so they appear in
    ''' AddedItems.
    ''' </summary>
    Public Overloads Sub Add(ByVal key As X, ByVal value As Y)
      Add(key, value, ObjectSource.FromDataPortal)
    End Sub

    Public Overloads Sub Add(ByVal key As X, ByVal value As Y, ByVal objectSource As ObjectSource)

      ' The base Add throws KeyException on a duplicate key before any handler or status is
      ' touched.
      MyBase.Add(key, value)

      AddHandler value.Modified, AddressOf HandlesModified

      ' A key can be in _statusDict yet absent from the base dictionary only after it was Dropped,
      ' so this branch restores a removed item to Loaded and takes it off the removed list.
      If _statusDict.ContainsKey(key) Then

        ' We flag the item with its previous status
        _statusDict.Item(key) = CollectionItemStatus.Loaded
        _removedItems.Remove(key)
        MarkAsModified()

      Else

        ' A Loaded source does not mark the collection modified; any source other than the two
        ' tested adds the item without a status entry, so it shows in no change list.
        If objectSource = ObjectSource.Loaded Then
          ' We store the item with the loaded status
          _statusDict.Add(key, CollectionItemStatus.Loaded)
        ElseIf objectSource = ObjectSource.FromDataPortal Then
          ' We store the item with the added status
          ' because it's a new added item
          _statusDict.Add(key, CollectionItemStatus.Added)
          MarkAsModified()
        End If

      End If

    End Sub

    Public Overloads Function Remove(ByVal key As X) As Boolean

      ' Item throws KeyException for an unknown key, so a missing key fails here before anything
      ' changes; otherwise the method always returns True.
      Dim item As Y = Me.Item(key)

      MyBase.Remove(key)
      RemoveHandler item.Modified, AddressOf HandlesModified

      ' An Added item was never stored, so it is simply forgotten; a loaded one becomes Dropped
      ' and is kept for RemovedItems.
      If Not _statusDict.ContainsKey(key) OrElse _statusDict.Item(key) = CollectionItemStatus.Added Then
        _statusDict.Remove(key)
      Else
        _statusDict.Item(key) = CollectionItemStatus.Dropped
        _removedItems.Add(key, item)
      End If
      MarkAsModified()

      Return True
    End Function

    Public Overloads Sub Clear()
      Dim item As Y

      ' We have to remove the items from the status list
      ' in 2 steps, because we cannot remove items from the list when we
      ' are iterating it. Otherwise, an exception will be raised by .NET
      ' having in mind that we shall do it in this way. We cannot remove 
      ' from the list when we are iterating it. Period.

      ' First, we remove the items stored from client into the data portal
      Dim removeAdded As New List(Of X)
      ' Then we remove the items retrieved from the database
      Dim removeNotAdded As New List(Of X)
      ' Dropped entries are left as they are and stay in _removedItems.
      For Each kvp As KeyValuePair(Of X, CollectionItemStatus) In _statusDict
        If kvp.Value = CollectionItemStatus.Added Then
          ' We are trying to remove an added item
          removeAdded.Add(kvp.Key)
        ElseIf kvp.Value = CollectionItemStatus.Loaded Then
          ' We are trying to remove an item from the database
          removeNotAdded.Add(kvp.Key)
        End If
      Next

      For Each key As X In removeNotAdded
        item = Me.Item(key)
        ' First we set the object once deleted
        _statusDict.Item(key) = CollectionItemStatus.Dropped
        'We add the object to the list of removed elements
        _removedItems.Add(key, item)
        ' Then we remove the reference added to the object from the one
        ' we are trying to remove
        RemoveHandler item.Modified, AddressOf HandlesModified
      Next

      For Each key As X In removeAdded
        item = Me.Item(key)
        ' Just we remove the object entirely
        _statusDict.Remove(key)
        ' Then we remove the reference added to the object from the one
        ' we are trying to remove
        RemoveHandler item.Modified, AddressOf HandlesModified
      Next

      ' MarkAsModified runs even when the dictionary was already empty.
      MyBase.Clear()
      MarkAsModified()
    End Sub

    ''' <summary>
    ''' Item Modified events bubble up, so a change to any contained item sets this collection to
    ''' Modified and raises its own Modified.
    ''' </summary>
    Private Sub HandlesModified(ByVal sender As IPersistenceStatus)
      MarkAsModified()
    End Sub

    ''' <summary>
    ''' Example: with A Added, B Loaded and C Dropped, afterwards A and B are Loaded, C is gone and
    ''' RemovedItems is empty. The contained items' own statuses are not changed here.
    ''' </summary>
    Public Sub MarkAsStored() Implements PRIRADEX.Utils.Persistency.IPersistenceStatus.MarkAsStored

      ' We cleanup the removed items
      For Each key As X In _removedItems.Keys
        _statusDict.Remove(key)
      Next
      _removedItems.Clear()

      ' We change all the statuses to Stored
      Dim newStatusList As New Dictionary(Of X, CollectionItemStatus)(Comparer)
      Dim stat As CollectionItemStatus

      For Each key As X In _statusDict.Keys
        stat = _statusDict.Item(key)

        If stat = CollectionItemStatus.Added Then
          stat = CollectionItemStatus.Loaded
        End If

        newStatusList.Add(key, stat)
      Next
      _statusDict = newStatusList

      MarkAsNotModified()

    End Sub

    ''' <summary>
    ''' Raises Modified on every call, so a PersistentDictionary holding this one as an item is
    ''' marked modified as well.
    ''' </summary>
    Protected Sub MarkAsModified()
      _persistenceStatus = PersistenceStatus.Modified
      RaiseEvent Modified(Me)
    End Sub

    ''' <summary>
    ''' Raises no event, unlike MarkAsModified.
    ''' </summary>
    Protected Sub MarkAsNotModified()
      _persistenceStatus = PersistenceStatus.Loaded
    End Sub

    Public Event Modified(ByVal sender As IPersistenceStatus) Implements IPersistenceStatus.Modified
    Public Event Deleted(ByVal sender As IPersistenceStatus) Implements IPersistenceStatus.Deleted

#End Region

  End Class

  ''' <summary>
  ''' Its Item and Add are Shadows, so KeyException behaviour applies only when called through a
  ''' NamedDictionary or derived reference, not through Dictionary or an interface.
  ''' </summary>
  Public Class NamedDictionary(Of X, Y)
    Inherits Dictionary(Of X, Y)

    Private _name As String

    Public Sub New(ByVal name As String, ByVal comparer As IEqualityComparer(Of X))
      MyBase.New(comparer)
      _name = name
    End Sub

    Public Sub New(ByVal name As String)
      _name = name
    End Sub

    Public Shadows ReadOnly Property Name As String
      Get
        Return _name
      End Get
    End Property

    Public Shadows Property Item(ByVal key As X) As Y
      Get
        Try
          Return MyBase.Item(key)
        Catch ex As KeyNotFoundException
          ' The KeyNotFoundException is replaced by a KeyException carrying the key and this
          ' dictionary's name.
          Throw New KeyException(KeyException.ExMsg.KeyNotFound, "712B", ErrorSeverity.Normal, _
                key, New String() {key.ToString, _name}, Nothing)
        End Try
      End Get
      Set(ByVal value As Y)
        ' Adds or overwrites without the duplicate check Add performs.
        MyBase.Item(key) = value
      End Set
    End Property

    Public Shadows Sub Add(ByVal key As X, ByVal value As Y)
      If MyBase.ContainsKey(key) Then
        Throw New KeyException(KeyException.ExMsg.KeyAlreadyExists, "C64F", ErrorSeverity.Normal,
          key, New String() {key.ToString, _name}, Nothing)
      End If

      MyBase.Add(key, value)
    End Sub

  End Class

End Namespace

Namespace Collections.ThreadSafe

  ''' <summary>
  ''' Dictionary whose common members take a reader lock for reads and a writer lock for writes.
  ''' </summary>
  Public Class NamedDictionary(Of X, Y)
    Inherits PRIRADEX.Utils.Collections.NamedDictionary(Of X, Y)

    ''' <summary>
    ''' SupportsRecursion lets a thread already holding the lock, for example through ReadWriteLock,
    ''' call these members again; entering the write lock while holding a read lock still throws.
    ''' </summary>
    Private _readWriteLock As New System.Threading.ReaderWriterLockSlim(System.Threading.LockRecursionPolicy.SupportsRecursion)

    Public Sub New(ByVal name As String, ByVal comparer As IEqualityComparer(Of X))
      MyBase.New(name, comparer)
    End Sub

    Public Sub New(ByVal name As String)
      MyBase.New(name)
    End Sub

    ''' <summary>
    ''' Exposed so callers can hold the lock across several calls.
    ''' </summary>
    Public Shadows ReadOnly Property ReadWriteLock As Threading.ReaderWriterLockSlim
      Get
        Return _readWriteLock
      End Get
    End Property

    Public Shadows ReadOnly Property Count As Integer
      Get
        _readWriteLock.EnterReadLock()
        Try
          Return MyBase.Count
        Finally
          _readWriteLock.ExitReadLock()
        End Try
      End Get
    End Property

    Public Shadows ReadOnly Property Item(ByVal key As X) As Y
      Get
        _readWriteLock.EnterReadLock()
        Try
          ' Goes through the base NamedDictionary Item, so a missing key raises KeyException, and
          ' Finally still releases the lock.
          Return MyBase.Item(key)
        Finally
          _readWriteLock.ExitReadLock()
        End Try
      End Get
    End Property

    ''' <summary>
    ''' Returns the live key collection, so enumerating it happens after the read lock is released.
    ''' </summary>
    Public Shadows ReadOnly Property Keys As Dictionary(Of X, Y).KeyCollection
      Get
        _readWriteLock.EnterReadLock()
        Try
          Return MyBase.Keys
        Finally
          _readWriteLock.ExitReadLock()
        End Try
      End Get
    End Property

    Public Shadows ReadOnly Property Values As Dictionary(Of X, Y).ValueCollection
      Get
        _readWriteLock.EnterReadLock()
        Try
          Return MyBase.Values
        Finally
          _readWriteLock.ExitReadLock()
        End Try
      End Get
    End Property

    Public Shadows Function ContainsKey(ByVal key As X) As Boolean
      _readWriteLock.EnterReadLock()
      Try
        Return MyBase.ContainsKey(key)
      Finally
        _readWriteLock.ExitReadLock()
      End Try
    End Function

    Public Shadows Function ContainsValue(ByVal value As Y) As Boolean
      _readWriteLock.EnterReadLock()
      Try
        Return MyBase.ContainsValue(value)
      Finally
        _readWriteLock.ExitReadLock()
      End Try
    End Function

    Public Shadows Function GetEnumerator() As Dictionary(Of X, Y).Enumerator
      _readWriteLock.EnterReadLock()
      Try
        ' Enumerates a copy made under the read lock with the same comparer, so later writes do
        ' not disturb the caller's enumeration.
        Return New Dictionary(Of X, Y)(Me, Comparer).GetEnumerator()
      Finally
        _readWriteLock.ExitReadLock()
      End Try
    End Function

    Public Shadows Function TryGetValue(ByVal key As X, ByRef value As Y) As Boolean
      _readWriteLock.EnterReadLock()
      Try
        Return MyBase.TryGetValue(key, value)
      Finally
        _readWriteLock.ExitReadLock()
      End Try
    End Function

    Public Shadows Sub Add(ByVal key As X, ByVal value As Y)
      _readWriteLock.EnterWriteLock()
      Try
        ' A duplicate key raises KeyException from the base Add; Finally releases the write lock
        ' first.
        MyBase.Add(key, value)
      Finally
        _readWriteLock.ExitWriteLock()
      End Try
    End Sub

    Public Shadows Function Remove(ByVal key As X) As Boolean
      _readWriteLock.EnterWriteLock()
      Try
        Return MyBase.Remove(key)
      Finally
        _readWriteLock.ExitWriteLock()
      End Try
    End Function

    Public Shadows Sub Clear()
      _readWriteLock.EnterWriteLock()
      Try
        MyBase.Clear()
      Finally
        _readWriteLock.ExitWriteLock()
      End Try
    End Sub

  End Class


End Namespace
