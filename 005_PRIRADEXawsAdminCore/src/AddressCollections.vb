Imports PRIRADEX.Utils.Collections

''' <summary>
''' Addresses keyed by their ID.
''' </summary>
Public Class AddressCollection
  Inherits PersistentDictionary(Of Guid, Address)

  Public Sub New()
    MyBase.New("AddressCollection")
  End Sub

  Public Overloads Sub Add(value As Address)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(value As Address, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Syncs with values: new IDs are added and IDs absent from values are removed; an ID already
  ''' present keeps its stored object.
  ''' </summary>
  Public Overloads Sub AddOrUpdate(values As List(Of Address))
    Dim curIDs As New List(Of Guid)(Keys)
    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)
      Else
        Add(value)
      End If
    Next
    For Each id In curIDs
      Remove(id)
    Next
  End Sub

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim cont As AddressCollection = TryCast(obj, AddressCollection)
    If cont Is Nothing OrElse Me.Count <> cont.Count Then Return False
    For Each pair In Me
      If Not cont.ContainsKey(pair.Key) Then Return False
      If Not Object.Equals(pair.Value, cont(pair.Key)) Then Return False
    Next
    Return True
  End Function

End Class

''' <summary>
''' Address groups keyed by their ID.
''' </summary>
Public Class AddressGroupCollection
  Inherits PersistentDictionary(Of Guid, AddressGroup)

  Public Sub New()
    MyBase.New("AddressGroupCollection")
  End Sub

  Public Overloads Sub Add(value As AddressGroup)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(value As AddressGroup, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Syncs with values: new IDs are added and IDs absent from values are removed; an ID already
  ''' present keeps its stored object.
  ''' </summary>
  Public Overloads Sub AddOrUpdate(values As List(Of AddressGroup))
    Dim curIDs As New List(Of Guid)(Keys)
    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)
      Else
        Add(value)
      End If
    Next
    For Each id In curIDs
      Remove(id)
    Next
  End Sub

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim cont As AddressGroupCollection = TryCast(obj, AddressGroupCollection)
    If cont Is Nothing OrElse Me.Count <> cont.Count Then Return False
    For Each pair In Me
      If Not cont.ContainsKey(pair.Key) Then Return False
      If Not Object.Equals(pair.Value, cont(pair.Key)) Then Return False
    Next
    Return True
  End Function

End Class
