Namespace Collections.ThreadSafe

   ''' <summary>
   ''' Each member shadows its base member with Overloads, so the lock applies only to calls made
   ''' through this type. Calls through a NamedDictionary or Dictionary reference bypass it.
   ''' </summary>
   Public Class NamedDictionary(Of TKey, TValue)
      Inherits Collections.NamedDictionary(Of TKey, TValue)

#Region "constructors"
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

#End Region

      ''' <summary>
      ''' Gets the reader/writer lock, which can be used to block access to the collection.
      ''' </summary>
      ''' <value>System.Threading.ReaderWriterLockSlim The lock object.</value>
      ''' <returns>System.Threading.ReaderWriterLockSlim</returns>
      Public ReadOnly Property ReadWriteLock() As System.Threading.ReaderWriterLockSlim
         Get
            Return _readWriteLock
         End Get
      End Property

      ''' <summary>
      ''' SupportsRecursion lets a thread that already holds the lock enter it again, for example
      ''' calling Add while holding ReadWriteLock in write mode. Entering write mode while holding
      ''' read mode still throws LockRecursionException.
      ''' </summary>
      Private ReadOnly _readWriteLock As New System.Threading.ReaderWriterLockSlim(System.Threading.LockRecursionPolicy.SupportsRecursion)

#Region "read members"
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

      ''' <summary>
      ''' Gets the value of the collection item {key}.
      ''' </summary>
      ''' <param name="key">The key identifying the collection item.</param>
      ''' <value>TValue The value of the item.</value>
      ''' <returns>TValue</returns>
      Default Public Overloads ReadOnly Property Item(ByVal key As TKey) As TValue
         Get
            _readWriteLock.EnterReadLock()
            Try
               ' A missing key throws KeyException, and Finally still releases the read lock.
               Return MyBase.Item(key)
            Finally
               _readWriteLock.ExitReadLock()
            End Try
         End Get
      End Property

      ''' <summary>
      ''' Gets an item list of the keys of the collection.
      ''' </summary>
      ''' <value>Dictionary.KeyCollection The key list.</value>
      ''' <returns>Dictionary.KeyCollection</returns>
      Public Overloads ReadOnly Property Keys() As Dictionary(Of TKey, TValue).KeyCollection
         Get
            _readWriteLock.EnterReadLock()
            Try
               ' The returned collection is a live view of the keys. Only obtaining it is locked,
               ' so hold a read lock on ReadWriteLock while enumerating it.
               Return MyBase.Keys
            Finally
               _readWriteLock.ExitReadLock()
            End Try
         End Get
      End Property

      ''' <summary>
      ''' Gets the value list of the collection objects.
      ''' </summary>
      ''' <value>Dictionary.ValueCollection The value list.</value>
      ''' <returns>Dictionary.ValueCollection</returns>
      Public Overloads ReadOnly Property Values() As Dictionary(Of TKey, TValue).ValueCollection
         Get
            _readWriteLock.EnterReadLock()
            Try
               ' A live view, as with Keys. Hold a read lock on ReadWriteLock while enumerating
               ' it.
               Return MyBase.Values
            Finally
               _readWriteLock.ExitReadLock()
            End Try
         End Get
      End Property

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
      ''' Returns an enumerator to enumerate the items in the collection.
      ''' </summary>
      ''' <returns>Dictionary.Enumerator</returns>
      Public Overloads Function [GetEnumerator]() As Dictionary(Of TKey, TValue).Enumerator
         _readWriteLock.EnterReadLock()
         Try
            ' The enumerator runs over a copy taken under the read lock, so writers on other
            ' threads cannot change what the loop sees.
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

#Region "update members"
      ''' <summary>
      ''' Adds the passed item and key to the collection.
      ''' </summary>
      ''' <param name="key">The key of the item to be added.</param>
      ''' <param name="value">The item, which is added to the collection.</param>
      Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue)

         _readWriteLock.EnterWriteLock()
         Try
            ' The duplicate check and the insert in MyBase.Add both run under the write lock. Two
            ' locked callers therefore cannot both pass the check for the same key.
            MyBase.Add(key, value)
         Finally
            _readWriteLock.ExitWriteLock()
         End Try

      End Sub

      ''' <summary>
      ''' Removes the item with the given key from the collection, without throwing an exceptions.
      ''' </summary>
      ''' <param name="key">The key identifying the item.</param>
      ''' <returns>True if the item is successfully removed, false if no such item exists.</returns>
      Public Overloads Function Remove(ByVal key As TKey) As Boolean
         _readWriteLock.EnterWriteLock()
         Try
            ' Returns False for a missing key instead of throwing.
            Return MyBase.Remove(key)
         Finally
            _readWriteLock.ExitWriteLock()
         End Try
      End Function

      ''' <summary>
      ''' Removes all items in the collection.
      ''' </summary>
      Public Overloads Sub Clear()
         _readWriteLock.EnterWriteLock()
         Try
            ' Other threads wait on the write lock until the clear has finished.
            MyBase.Clear()
         Finally
            _readWriteLock.ExitWriteLock()
         End Try
      End Sub
#End Region

   End Class

End Namespace
