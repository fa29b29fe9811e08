Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Collections.Exceptions
Imports PRIRADEX.Utils.Persistency

Public Class PersistentDictionaryTests

   ''' <summary>
   ''' Each test gets a fresh dictionary named "Groups"; the name appears in KeyException messages,
   ''' as the key-error test checks.
   ''' </summary>
   Private Shared Function NewGroups() As PersistentDictionary(Of String, TestItem)
      Return New PersistentDictionary(Of String, TestItem)("Groups")
   End Function

   <Fact>
   Public Sub Loaded_and_manually_added_items_are_tracked_apart()
      Dim groups = NewGroups()
      ' Counts how often Modified is raised; the sender argument is ignored in this test.
      Dim events As Integer = 0
      AddHandler groups.Modified, Sub(sender) events += 1
      Dim loaded As New TestItem("loaded", loaded:=True)
      Dim added As New TestItem("added")

      ' Adding with ObjectSource.Loaded records the item as already persisted, so the collection
      ' stays New and raises no Modified event.
      groups.Add("l", loaded, ObjectSource.Loaded)
      Assert.Equal(PersistenceStatus.New, groups.PersistenceStatus)
      Assert.Equal(0, events)

      ' Without a source argument the add counts as manual, so the item goes into AddedItems, the
      ' status turns Modified and Modified is raised once.
      groups.Add("a", added)

      Assert.Equal({added}, groups.AddedItems)
      Assert.Empty(groups.ModifiedItems)
      Assert.Equal({added}, groups.AddedAndModifiedItems)
      Assert.Equal(PersistenceStatus.Modified, groups.PersistenceStatus)
      Assert.Equal(1, events)
      ' The indexer hands back the very instance that was stored.
      Assert.Same(loaded, groups("l"))
   End Sub

   <Fact>
   Public Sub Editing_a_loaded_item_lists_it_as_modified_and_marks_the_collection()
      Dim groups = NewGroups()
      Dim item As New TestItem("a", loaded:=True)
      groups.Add("a", item, ObjectSource.Loaded)
      ' MarkAsStored moves the collection to Loaded, so the later edit is the only change it sees.
      groups.MarkAsStored()
      Assert.Equal(PersistenceStatus.Loaded, groups.PersistenceStatus)
      Dim sender As IPersistenceStatus = Nothing
      AddHandler groups.Modified, Sub(s) sender = s

      ' The item's own MarkAsModified reaches the collection, which lists the item as modified and
      ' raises Modified with itself as sender.
      item.Edit("b")

      Assert.Equal({item}, groups.ModifiedItems)
      Assert.Equal({item}, groups.AddedAndModifiedItems)
      Assert.Empty(groups.AddedItems)
      Assert.Equal(PersistenceStatus.Modified, groups.PersistenceStatus)
      Assert.Same(groups, sender)
   End Sub

   <Fact>
   Public Sub Remove_keeps_loaded_items_until_stored_and_forgets_added_ones()
      Dim groups = NewGroups()
      Dim loaded As New TestItem("loaded", loaded:=True)
      Dim added As New TestItem("added")
      groups.Add("l", loaded, ObjectSource.Loaded)
      groups.Add("a", added)

      ' Remove returns True for existing keys; the loaded item moves to RemovedItems, while the
      ' added item, never stored, just leaves AddedItems.
      Assert.True(groups.Remove("l"))
      Assert.True(groups.Remove("a"))

      Assert.Equal({loaded}, groups.RemovedItems)
      Assert.Empty(groups.AddedItems)
      Assert.Equal(0, groups.Count)

      ' A removed item no longer reports its edits to the collection.
      groups.MarkAsStored()
      loaded.Edit("x")
      ' MarkAsStored emptied RemovedItems, and the status stays Loaded despite the edit.
      Assert.Empty(groups.RemovedItems)
      Assert.Equal(PersistenceStatus.Loaded, groups.PersistenceStatus)
   End Sub

   <Fact>
   Public Sub Readding_a_removed_key_restores_it_as_loaded()
      Dim groups = NewGroups()
      Dim item As New TestItem("a", loaded:=True)
      groups.Add("a", item, ObjectSource.Loaded)
      groups.Remove("a")

      ' Adding the same instance back under the removed key takes it out of RemovedItems instead
      ' of listing it as added, though the status still reads Modified.
      groups.Add("a", item)

      Assert.Empty(groups.AddedItems)
      Assert.Empty(groups.RemovedItems)
      Assert.Equal(PersistenceStatus.Modified, groups.PersistenceStatus)
   End Sub

   <Fact>
   Public Sub Clear_moves_loaded_items_to_removed_and_drops_added_ones()
      Dim groups = NewGroups()
      Dim loaded As New TestItem("loaded", loaded:=True)
      groups.Add("l", loaded, ObjectSource.Loaded)
      groups.Add("a", New TestItem("added"))
      ' After storing, "a" counts as persisted too, so Clear lists both "l" and "a" as removed
      ' (two items), while "n", added afterwards, is only dropped.
      groups.MarkAsStored()
      groups.Add("n", New TestItem("new"))

      groups.Clear()

      Assert.Equal(0, groups.Count)
      Assert.Equal(2, groups.RemovedItems.Count)
      Assert.Contains(loaded, groups.RemovedItems)
      Assert.Empty(groups.AddedItems)
      Assert.Equal(PersistenceStatus.Modified, groups.PersistenceStatus)
   End Sub

   <Fact>
   Public Sub Key_errors_raise_KeyException_naming_key_and_collection()
      Dim groups = NewGroups()
      groups.Add("a", New TestItem("a"))

      ' A missing key throws KeyException whose message names the key and the collection and ends
      ' with the source id in brackets; InfoObjects holds just the key.
      Dim notFound = Assert.Throws(Of KeyException)(Function() groups("missing"))
      Assert.Equal(KeyException.ExMsg.KeyNotFound, notFound.MessageID)
      Assert.Equal("712B", notFound.SourceID)
      Assert.Equal("The key 'missing' does not exist in the collection 'Groups'. [712B]", notFound.Message)
      Assert.Equal({CObj("missing")}, notFound.InfoObjects)

      ' Remove on a missing key throws rather than returning False.
      Assert.Throws(Of KeyException)(Function() groups.Remove("missing"))

      ' A duplicate key throws KeyAlreadyExists and leaves AddedItems with only the first item.
      Dim duplicate = Assert.Throws(Of KeyException)(Sub() groups.Add("a", New TestItem("b")))
      Assert.Equal(KeyException.ExMsg.KeyAlreadyExists, duplicate.MessageID)
      Assert.Contains("already exists in the collection 'Groups'", duplicate.Message)
      Assert.Single(groups.AddedItems)
   End Sub

   <Fact>
   Public Sub Values_quantity_splits_into_pages_and_an_empty_collection_gives_one_empty_page()
      Dim groups = NewGroups()
      ' Even an empty collection yields one page, and that page is empty.
      Assert.Single(groups.Values(3))
      Assert.Empty(groups.Values(3)(0))

      For i As Integer = 1 To 7
         groups.Add("k" & i, New TestItem("n" & i))
      Next

      ' Seven items with a page size of 3 give pages of 3, 3 and 1; joined again they match Values
      ' in the same order.
      Dim pages = groups.Values(3)
      Assert.Equal({3, 3, 1}, pages.Select(Function(p) p.Count))
      Assert.Equal(groups.Values, pages.SelectMany(Function(p) p))
   End Sub

   <Fact>
   Public Sub SortedValues_orders_by_members_and_direction()
      Dim groups = NewGroups()
      Dim parentA As New TestItem("A")
      Dim parentB As New TestItem("B")
      ' Ranks and parents are set so that sorting by Name, by Rank then Name, and by Parent.Name
      ' then Name each give a different order.
      groups.Add("1", New TestItem("delta") With {.Rank = 1, .Parent = parentB})
      groups.Add("2", New TestItem("alpha") With {.Rank = 2, .Parent = parentA})
      groups.Add("3", New TestItem("charlie") With {.Rank = 1, .Parent = parentA})
      groups.Add("4", New TestItem("bravo") With {.Rank = 2, .Parent = parentB})
      groups.Add("5", New TestItem("echo") With {.Rank = 1})

      Assert.Equal({"alpha", "bravo", "charlie", "delta", "echo"}, groups.SortedValues("Name", SortDirection.ASC).Select(Function(i) i.Name))
      Assert.Equal({"echo", "delta", "charlie", "bravo", "alpha"}, groups.SortedValues("Name", SortDirection.DESC).Select(Function(i) i.Name))
      ' Rank comes first: the rank-1 items charlie, delta, echo by name, then the rank-2 items
      ' alpha, bravo.
      Assert.Equal({"charlie", "delta", "echo", "alpha", "bravo"}, groups.SortedValues({"Rank", "Name"}, SortDirection.ASC).Select(Function(i) i.Name))
      ' A dotted path follows nested members; Nothing sorts first.
      Assert.Equal("echo", groups.SortedValues({"Parent.Name", "Name"}, SortDirection.ASC).First().Name)
      ' After echo, which has no parent, parent A's alpha and charlie come before parent B's bravo
      ' and delta.
      Assert.Equal({"alpha", "charlie", "bravo", "delta"}, groups.SortedValues({"Parent.Name", "Name"}, SortDirection.ASC).Skip(1).Select(Function(i) i.Name))

      ' Five sorted items in pages of 2 give three pages, the last holding only echo.
      Dim pages = groups.SortedValues(2, "Name", SortDirection.ASC)
      Assert.Equal({"alpha", "bravo"}, pages(0).Select(Function(i) i.Name))
      Assert.Equal({"echo"}, pages(2).Select(Function(i) i.Name))
   End Sub

   <Fact>
   Public Sub A_case_insensitive_collection_removes_a_key_spelled_otherwise()
      ' The comparer passed to the constructor decides key matching, so removing "KEY" finds the
      ' item stored as "Key" and lists it as removed.
      Dim groups As New PersistentDictionary(Of String, TestItem)("Groups", StringComparer.OrdinalIgnoreCase)
      Dim item As New TestItem("l", loaded:=True)
      groups.Add("Key", item, ObjectSource.Loaded)

      groups.Remove("KEY")

      Assert.Equal({item}, groups.RemovedItems)
   End Sub

End Class
