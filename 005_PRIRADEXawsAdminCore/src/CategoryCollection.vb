Imports System.Linq
Imports PRIRADEX.Utils.Collections

''' <summary>
''' Holds the categories of one group, keyed by category ID.
''' </summary>
Public Class CategoryCollection
  Inherits PersistentDictionary(Of Guid, Category)


  Private ReadOnly _owningGroup As CategoryGroup

  Public Sub New(owningGroup As CategoryGroup)
    MyBase.New("CategoryCollection")
    _owningGroup = owningGroup
  End Sub


  Public Overloads Sub Add(value As Category)
    ' The category is reparented on every add, so its ParentGroup always matches the collection
    ' that holds it.
    value.ParentGroup = _owningGroup
    MyBase.Add(value.ID, value)
  End Sub

  ''' <summary>
  ''' Brings the collection in line with the given list. An existing entry is replaced only when its
  ''' caption or description differs, so changes limited to other fields are not taken over.
  ''' </summary>
  Public Overloads Sub AddOrUpdate(values As List(Of Category))
    ' This is a snapshot of the current keys, and whatever is left in it after the loop was
    ' missing from the update.
    Dim removedCategories As New List(Of Guid)(Me.Keys)
    ' Go through all loaded categories
    For Each category In values
      If Me.ContainsKey(category.ID) Then
        ' Category was part of the update: Mark it in the list as processed
        removedCategories.Remove(category.ID)

        Dim control As Category = MyBase.Item(category.ID)
        If Not category.Caption.Equals(control.Caption) OrElse Not category.Description.Equals(control.Description) Then
          category.ParentGroup = _owningGroup
          MyBase.Item(category.ID) = category
          MarkAsModified()
        End If
      Else
        ' Add this category which is in the update but not here yet
        Add(category)
      End If
    Next
    ' Process removed categories: Remove them from the collection without marking the collection as modified (because they are already removed at the database)
    For Each removedCategory In removedCategories
      MyBase.Remove(removedCategory)
    Next
  End Sub

End Class
