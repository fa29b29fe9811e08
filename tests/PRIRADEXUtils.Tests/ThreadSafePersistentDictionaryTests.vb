Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Collections.Exceptions
Imports PRIRADEX.Utils.Persistency
Imports ThreadSafeDictionary = PRIRADEX.Utils.Collections.ThreadSafe.PersistentDictionary(Of String, PRIRADEX.Utils.Tests.TestItem)

Public Class ThreadSafePersistentDictionaryTests

   <Fact>
   Public Sub An_instance_under_several_keys_is_listed_once()
      Dim groups As New ThreadSafeDictionary("Shared")
      Dim item As New TestItem("a", loaded:=True)
      ' The same instance is added as loaded under two keys.
      groups.Add("k1", item, ObjectSource.Loaded)
      groups.Add("k2", item, ObjectSource.Loaded)
      groups.MarkAsStored()

      ' A single edit; ModifiedItems lists the instance once although two keys hold it.
      item.Edit("b")

      Assert.Equal({item}, groups.ModifiedItems)
      Assert.Equal({item}, groups.AddedAndModifiedItems)
      Assert.Equal(PersistenceStatus.Modified, groups.PersistenceStatus)
   End Sub

   <Fact>
   Public Sub Tracks_added_removed_and_stored_items()
      Dim groups As New ThreadSafeDictionary("Shared")
      Dim loaded As New TestItem("l", loaded:=True)
      Dim added As New TestItem("a")
      groups.Add("l", loaded, ObjectSource.Loaded)
      groups.Add("a", added)
      Assert.Equal({added}, groups.AddedItems)

      ' Removing a loaded item lists it as removed; a second Remove of the same key throws
      ' KeyException, as in the plain dictionary.
      groups.Remove("l")
      Assert.Equal({loaded}, groups.RemovedItems)
      Assert.Throws(Of KeyException)(Function() groups.Remove("l"))

      ' MarkAsStored clears both the added and removed lists and returns the status to Loaded,
      ' while the added item stays in the collection.
      groups.MarkAsStored()
      Assert.Empty(groups.RemovedItems)
      Assert.Empty(groups.AddedItems)
      Assert.Equal(PersistenceStatus.Loaded, groups.PersistenceStatus)
      Assert.Same(added, groups("a"))
   End Sub

   <Fact>
   Public Sub Parallel_adds_all_land()
      Dim groups As New ThreadSafeDictionary("Shared")

      ' 500 concurrent adds; every one has to show up both in Count and in AddedItems, with none
      ' lost.
      Parallel.For(0, 500, Sub(i) groups.Add("k" & i, New TestItem("n" & i)))

      Assert.Equal(500, groups.Count)
      Assert.Equal(500, groups.AddedItems.Count)
   End Sub

   <Fact>
   Public Sub A_case_insensitive_collection_tracks_edits_under_the_read_lock_and_removals()
      Dim groups As New ThreadSafeDictionary("Shared", StringComparer.OrdinalIgnoreCase)
      Dim item As New TestItem("l", loaded:=True)
      groups.Add("Key", item, ObjectSource.Loaded)

      ' The test thread holds the read lock while the item reports its edit, and the edit is still
      ' recorded.
      groups.ReadWriteLock.EnterReadLock()
      item.Edit("b")
      groups.ReadWriteLock.ExitReadLock()
      Assert.Equal(PersistenceStatus.Modified, groups.PersistenceStatus)

      ' The comparer lets "KEY" match the item stored as "Key".
      groups.Remove("KEY")
      Assert.Equal({item}, groups.RemovedItems)
   End Sub

   <Fact>
   Public Sub A_loop_over_the_collection_goes_on_while_another_thread_adds()
      Dim groups As New ThreadSafeDictionary("Shared")
      Dim names As New ThreadSafe.NamedDictionary(Of String, Integer)("Names")
      For i As Integer = 1 To 3
         groups.Add("k" & i, New TestItem("n" & i))
         names.Add("k" & i, i)
      Next

      Dim seen As New List(Of String)
      ' Each step waits for an add from another thread; the loop neither blocks nor throws, and
      ' sees only the three keys present when it began.
      For Each pair In groups
         Task.Run(Sub() groups.Add("new" & pair.Key, New TestItem("n"))).Wait()
         seen.Add(pair.Key)
      Next
      ' The thread-safe NamedDictionary behaves the same way under an add during its loop.
      For Each pair In names
         Task.Run(Sub() names.Add("new" & pair.Key, 0)).Wait()
         seen.Add(pair.Key)
      Next

      Assert.Equal({"k1", "k2", "k3", "k1", "k2", "k3"}, seen)
      Assert.Equal(6, groups.Count)
   End Sub

End Class
