' Keeps a named dictionary of persistable items together with a per-key record of whether each
' entry was loaded, newly added or removed. The AddedItems, ModifiedItems and RemovedItems lists
' are read from that record. Add, Remove and Clear update the base dictionary, the record
' (_statusDict plus _removedItems) and the item's Modified subscription together, so any change in
' a held item marks the whole collection modified. After the changes have been written,
' MarkAsStored folds the record back: removed entries are forgotten and added ones become loaded.
' Values and SortedValues can also return the contents in fixed-size pages.
Imports PRIRADEX.Utils.Collections.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.Utils.Persistency

Namespace Collections

   ''' <summary>
   ''' TValue must implement IPersistenceStatus so the collection can subscribe to each item's
   ''' Modified event and compare its PersistenceStatus.
   ''' </summary>
   Public Class PersistentDictionary(Of TKey, TValue As IPersistenceStatus)
      Inherits NamedDictionary(Of TKey, TValue)
      Implements IPersistenceStatus

#Region "constructors"
      Public Sub New(ByVal [name] As String, ByVal comparer As System.Collections.Generic.IEqualityComparer(Of TKey))
         MyBase.New([name], comparer)

      End Sub

      Public Sub New(ByVal [name] As String, ByVal capacity As Integer, ByVal comparer As System.Collections.Generic.IEqualityComparer(Of TKey))
         MyBase.New([name], capacity, comparer)

      End Sub

      Public Sub New(ByVal [name] As String)
         MyBase.New([name])

      End Sub

      Public Sub New(ByVal [name] As String, ByVal capacity As Integer)
         MyBase.New([name], capacity)

      End Sub
#End Region

      ''' <summary>
      ''' Splits the current values into consecutive pages of at most quantity items. The page count
      ''' rounds up, so 7 items with quantity 3 give 7 \ 3 = 2, plus 1 for the remainder, which is 3
      ''' pages of 3, 3 and 1 items. quantity must be above zero, because integer division by zero
      ''' throws.
      ''' </summary>
      Public Overloads ReadOnly Property Values(ByVal quantity As Integer) As Dictionary(Of TKey, TValue).ValueCollection()
         Get
            Dim itemCount As Integer = Me.Count
            If itemCount > 0 Then
               Dim itemIndex As Integer = 0
               Dim number_of_pages As Integer = 0
               number_of_pages = itemCount \ quantity
               If itemCount Mod quantity <> 0 Then number_of_pages += 1

               Dim pages(number_of_pages - 1) As Dictionary(Of TKey, TValue).ValueCollection

               Dim valueArray(itemCount - 1) As TValue
               Dim keyArray(itemCount - 1) As TKey
               ' Dictionary keys and values enumerate in the same order, so index itemIndex pairs
               ' each value with its own key.
               MyBase.Values.CopyTo(valueArray, 0)
               Me.Keys.CopyTo(keyArray, 0)

               For pageIndex As Integer = 0 To pages.GetUpperBound(0)
                  Dim page As New Dictionary(Of TKey, TValue)

                  ' itemIndex, not slot, indexes the arrays and carries on across pages. The loop
                  ' exits at the last item, which leaves a short final page.
                  For slot As Integer = pageIndex * quantity To ((pageIndex * quantity) + quantity) - 1
                     page.Add(keyArray(itemIndex), valueArray(itemIndex))
                     If itemIndex + 1 = itemCount Then
                        Exit For
                     Else
                        itemIndex += 1
                     End If
                  Next
                  ' Each page wraps its own small dictionary, so the returned collections are
                  ' independent of later changes to this collection.
                  pages(pageIndex) = New Dictionary(Of TKey, TValue).ValueCollection(page)
               Next
               Return pages
            Else
               ' An empty collection still yields a one-element array holding the base value
               ' collection, not an empty array.
               Return {MyBase.Values}
            End If
         End Get
      End Property

#Region " Persistency "

      Public ReadOnly Property PersistenceStatus() As Persistency.PersistenceStatus Implements IPersistenceStatus.PersistenceStatus
         Get
            Return _persistenceStatus
         End Get
      End Property

      ''' <summary>
      ''' Gets all items removed from the collection.
      ''' </summary>
      ''' <value>List(Of TValue) The list of items</value>
      ''' <returns>List(Of TValue)</returns>
      Public ReadOnly Property RemovedItems() As List(Of TValue)
         Get
            Dim list As New List(Of TValue)
            For Each value In _removedItems.Values
               list.Add(value)
            Next

            Return list

         End Get
      End Property

      ''' <summary>
      ''' Gets all items added to the collection.
      ''' </summary>
      ''' <value>List(Of TValue) The list of items</value>
      ''' <returns>List(Of TValue)</returns>
      Public ReadOnly Property AddedItems() As List(Of TValue)
         Get
            Dim list As New List(Of TValue)
            For Each dictItem As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
               ' Keys marked Added are always present in the base dictionary, so Me.Item cannot
               ' throw here.
               If dictItem.Value = CollectionItemStatus.Added Then list.Add(Me.Item(dictItem.Key))
            Next

            Return list

         End Get
      End Property

      ''' <summary>
      ''' Gets the items in the collection which have been modified after loading.
      ''' </summary>
      ''' <value>List(Of TValue) The list of items</value>
      ''' <returns>List(Of TValue)</returns>
      Public ReadOnly Property ModifiedItems() As List(Of TValue)
         Get
            Dim list As New List(Of TValue)
            For Each dictItem As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
               ' Only entries that came from storage count. An added item is reported by
               ' AddedItems even if it changed again.
               If dictItem.Value = CollectionItemStatus.Loaded Then
                  ' An item counts as modified when its own status has moved away from Loaded.
                  If Me.Item(dictItem.Key).PersistenceStatus <> Persistency.PersistenceStatus.Loaded Then list.Add(Me.Item(dictItem.Key))
               End If
            Next

            Return list

         End Get
      End Property

      ''' <summary>
      ''' Gets the items added to the collection and items in the collection which have been modified after loading.
      ''' </summary>
      ''' <value>List(Of TValue) The list of items</value>
      ''' <returns>List(Of TValue)</returns>
      Public ReadOnly Property AddedAndModifiedItems() As List(Of TValue)
         Get
            Dim list As New List(Of TValue)
            For Each dictItem As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
               If dictItem.Value = CollectionItemStatus.Added OrElse (dictItem.Value = CollectionItemStatus.Loaded AndAlso Me.Item(dictItem.Key).PersistenceStatus <> Persistency.PersistenceStatus.Loaded) Then
                  list.Add(Me.Item(dictItem.Key))
               End If
            Next

            Return list

         End Get
      End Property

      Public ReadOnly Property SortedValues(ByVal member As String, ByVal direction As SortDirection) As List(Of TValue)
         Get
            Return SortedValues(New String() {member}, direction)
         End Get
      End Property

      Public ReadOnly Property SortedValues(ByVal member As String(), ByVal direction As SortDirection) As List(Of TValue)
         Get
            Dim list As New List(Of TValue)
            list.AddRange(MyBase.Values)
            ' Sorts a copy of the values, so the dictionary itself and its enumeration order stay
            ' unchanged.
            list.Sort(New MemberComparer(Of TValue)(member, direction))
            Return list
         End Get
      End Property

      Public ReadOnly Property SortedValues(ByVal quantity As Integer, ByVal member As String, ByVal direction As SortDirection) As List(Of TValue)()
         Get
            Return SortedValues(quantity, New String() {member}, direction)
         End Get
      End Property

      ''' <summary>
      ''' Pages the sorted list with the same rounding-up rule as Values. For example, 5 items with
      ''' quantity 2 give pages of 2, 2 and 1 items in sorted order.
      ''' </summary>
      Public ReadOnly Property SortedValues(ByVal quantity As Integer, ByVal member As String(), ByVal direction As SortDirection) As List(Of TValue)()
         Get
            Dim itemCount As Integer = Me.Count
            If itemCount > 0 Then
               Dim itemIndex As Integer = 0
               Dim number_of_pages As Integer = 0
               number_of_pages = itemCount \ quantity
               If itemCount Mod quantity <> 0 Then number_of_pages += 1

               Dim pages(number_of_pages - 1) As List(Of TValue)

               Dim list As List(Of TValue) = SortedValues(member, direction)
               For i As Integer = 0 To pages.GetUpperBound(0)
                  pages(i) = New List(Of TValue)(quantity)
                  For slot As Integer = i * quantity To ((i * quantity) + quantity) - 1
                     pages(i).Add(list(itemIndex))
                     If itemIndex + 1 = itemCount Then
                        Exit For
                     Else
                        itemIndex += 1
                     End If
                  Next
               Next
               Return pages
            Else
               ' An empty collection returns one empty page rather than no pages.
               Return {New List(Of TValue)}
            End If
         End Get
      End Property

      Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue)
         ' A plain Add treats the value as new, so it is reported by AddedItems until MarkAsStored
         ' runs.
         Add(key, value, ObjectSource.[New])
      End Sub

      Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue, ByVal objectSource As ObjectSource)
         ' The base Add throws a KeyException for a duplicate key before any handler or status is
         ' touched, so a failed add leaves the record unchanged.
         MyBase.Add(key, value)
         AddHandler value.Modified, AddressOf HandlesModified

         ' A key that is still in the record but not in the dictionary can only be a removed one.
         ' Re-adding it restores Loaded, whatever objectSource says, and takes it off the removed
         ' list so it is not deleted on storing.
         If _statusDict.ContainsKey(key) Then
            _statusDict(key) = CollectionItemStatus.Loaded
            _removedItems.Remove(key)
            MarkAsModified()
         ElseIf objectSource = ObjectSource.Loaded Then
            ' Loaded items mark nothing, so filling the collection from storage leaves its status
            ' as it was.
            _statusDict.Add(key, CollectionItemStatus.Loaded)
         elseif objectSource = ObjectSource.[New] Then
            _statusDict.Add(key, CollectionItemStatus.Added)
            MarkAsModified()
         End If
      End Sub

      Public Overloads Function Remove(ByVal key As TKey) As Boolean
         ' Me.Item throws a KeyException for an unknown key, so this method never gets to return
         ' False.
         Dim removedObject As TValue = Me.Item(key)
         MyBase.Remove(key)
         RemoveHandler removedObject.Modified, AddressOf HandlesModified

         ' An item added since the last store was never persisted, so it is simply forgotten. A
         ' loaded one is kept in _removedItems so it shows up in RemovedItems.
         If _statusDict(key) = CollectionItemStatus.Added Then
            _statusDict.Remove(key)
         Else
            _statusDict(key) = CollectionItemStatus.Removed
            _removedItems.Add(key, removedObject)
         End If

         MarkAsModified()
         Return True

      End Function

      Public Overloads Sub Clear()
         Dim removedObject As TValue

         Dim addedList As New List(Of TKey)
         Dim loadedItemsList As New List(Of TKey)
         ' Keys are collected first because changing _statusDict while enumerating it would
         ' invalidate the enumerator. Entries already marked Removed are left as they are.
         For Each dictItem As KeyValuePair(Of TKey, CollectionItemStatus) In _statusDict
            If dictItem.Value = CollectionItemStatus.Added Then
               addedList.Add(dictItem.Key)
            ElseIf dictItem.Value = CollectionItemStatus.Loaded Then
               loadedItemsList.Add(dictItem.Key)
            End If
         Next

         For Each item As TKey In loadedItemsList
            removedObject = Me.Item(item)
            _statusDict(item) = CollectionItemStatus.Removed
            _removedItems.Add(item, removedObject)
            RemoveHandler removedObject.Modified, AddressOf HandlesModified
         Next

         For Each item As TKey In addedList
            removedObject = Me.Item(item)
            _statusDict.Remove(item)
            RemoveHandler removedObject.Modified, AddressOf HandlesModified
         Next

         MyBase.Clear()

         ' Clear marks the collection modified even when it held no items.
         MarkAsModified()

      End Sub

      ''' <summary>
      ''' Passes a change in any held item up as a change of the whole collection.
      ''' </summary>
      Private Sub HandlesModified(ByVal sender As IPersistenceStatus)
         MarkAsModified()
      End Sub

      ''' <summary>
      ''' Call after the added, modified and removed items have been written. Removed keys are
      ''' dropped from the record, Added becomes Loaded, and the collection status returns to
      ''' Loaded. Item statuses are not reset here.
      ''' </summary>
      Public Sub MarkAsStored()

         For Each item As TKey In _removedItems.Keys
            _statusDict.Remove(item)
         Next

         _removedItems.Clear()

         ' Builds a fresh record with the same comparer instead of writing into _statusDict while
         ' its Keys are being enumerated.
         Dim newDict As New Dictionary(Of TKey, CollectionItemStatus)(_statusDict.Comparer)
         Dim status As CollectionItemStatus
         For Each key As TKey In _statusDict.Keys
            status = _statusDict(key)
            If status = CollectionItemStatus.Added Then
               status = CollectionItemStatus.Loaded
            End If
            newDict.Add(key, status)
         Next

         _statusDict = newDict

         MarkAsNotModified()
      End Sub

      Protected Sub MarkAsModified()
         _persistenceStatus = Persistency.PersistenceStatus.Modified
         ' The event fires on every change, even when the status was already Modified.
         RaiseEvent Modified(Me)
      End Sub

      Protected Sub MarkAsNotModified()
         _persistenceStatus = Persistency.PersistenceStatus.Loaded
      End Sub

      ''' <summary>
      ''' Triggers when the collection has been modified.
      ''' </summary>
      Public Event Modified(ByVal sender As IPersistenceStatus) Implements IPersistenceStatus.Modified

      Public Event Deleted(ByVal sender As IPersistenceStatus) Implements IPersistenceStatus.Deleted

#Region " Private Members "
      ''' <summary>
      ''' A new collection starts as New and only becomes Loaded after MarkAsStored.
      ''' </summary>
      Private _persistenceStatus As Persistency.PersistenceStatus = Persistency.PersistenceStatus.[New]
      ''' <summary>
      ''' VB runs field initializers after the base constructor, so Comparer is the comparer passed
      ''' in. The record therefore matches keys exactly as the dictionary does.
      ''' </summary>
      Private _statusDict As New Dictionary(Of TKey, CollectionItemStatus)(Comparer)
      Private _removedItems As New Dictionary(Of TKey, TValue)(Comparer)
#End Region

#End Region

   End Class

End Namespace
