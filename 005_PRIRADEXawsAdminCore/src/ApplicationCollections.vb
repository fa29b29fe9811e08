Imports PRIRADEX.Utils.Collections


Public Class ApplicationCollection
  Inherits PersistentDictionary(Of Guid, Application)

  Public Sub New()
    MyBase.New("ApplicationCollection")
  End Sub


  Public Overloads Sub Add(value As Application)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(value As Application, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub


  ''' <summary>
  ''' Syncs with values: new IDs are added and IDs absent from values are removed. An ID already
  ''' present keeps its stored object, so nothing is replaced or marked modified here.
  ''' </summary>
  Public Overloads Sub AddOrUpdate(values As List(Of Application))
    'All Current values
    Dim curIDs As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)
      Else
        Add(value)
      End If
    Next

    ' Removal runs over the key snapshot taken before the loop, so entries just added are never
    ' dropped and Keys is not enumerated while the dictionary changes. An empty values list
    ' empties the collection.
    For Each id In curIDs
      Remove(id)
    Next
  End Sub


  Public Overrides Function Equals(obj As Object) As Boolean
    'Exit if the wrong type or different number of values
    Dim cont As ApplicationCollection = TryCast(obj, ApplicationCollection)
    ' Keys are unique, so once the counts match, finding every key of this collection in the
    ' other proves the key sets are equal.
    If cont Is Nothing OrElse Me.Count <> cont.Count Then Return False

    For Each pair In Me
      'Return false if there is a missing Key
      If Not cont.ContainsKey(pair.Key) Then Return False

      'Return false if the value is different
      Dim value As Application = cont(pair.Key)
      ' Object.Equals counts two Nothing values as equal and otherwise defers to the value's own
      ' Equals.
      If Not Object.Equals(pair.Value, value) Then Return False
    Next

    'Return true when they are the same
    Return True
  End Function
End Class


Public Class ApplicationGroupCollection
  Inherits PersistentDictionary(Of Guid, ApplicationGroup)

  Public Sub New()
    MyBase.New("ApplicationGroupCollection")
  End Sub


  Public Overloads Sub Add(value As ApplicationGroup)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(value As ApplicationGroup, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub


  ''' <summary>
  ''' Same sync rule as for applications: an existing group keeps its stored object.
  ''' </summary>
  Public Overloads Sub AddOrUpdate(values As List(Of ApplicationGroup))
    'All Current values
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
    'Exit if the wrong type or different number of values
    Dim cont As ApplicationGroupCollection = TryCast(obj, ApplicationGroupCollection)
    If cont Is Nothing OrElse Me.Count <> cont.Count Then Return False

    For Each pair In Me
      'Return false if there is a missing Key
      If Not cont.ContainsKey(pair.Key) Then Return False

      'Return false if the value is different
      Dim value As ApplicationGroup = cont(pair.Key)
      If Not Object.Equals(pair.Value, value) Then Return False
    Next

    'Return true when they are the same
    Return True
  End Function

End Class

Public Class ExecutableCollection
  Inherits PersistentDictionary(Of Guid, Executable)

  Private _application As Application

  Public Sub New(ownerApplication As Application)
    MyBase.New("ExecutableCollection")
    _application = ownerApplication
  End Sub

  Public Overloads Sub Add(value As Executable)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(value As Executable, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Adds the Copy() of each executable to the target, keyed by its ID; entries already in the
  ''' target stay.
  ''' </summary>
  Public Sub CopyTo(executables As ExecutableCollection)
    For Each executable In Values
      executables.Add(executable.Copy())
    Next
  End Sub

  ''' <summary>
  ''' Existing entries are replaced and marked modified only when File, Path, MinVersion,
  ''' MaxVersion or Description differ; other members are not compared.
  ''' </summary>
  Public Overloads Sub AddOrUpdate(values As List(Of Executable))
    'All Current values
    Dim curIDs As New List(Of Guid)(Keys)

    ' If values holds an ID twice, the later entry is compared with the earlier one, which is
    ' already in the collection.
    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)

        Dim cur = Me(value.ID)
        If value.File <> cur.File OrElse value.Path <> cur.Path OrElse value.MinVersion <> cur.MinVersion OrElse value.MaxVersion <> cur.MaxVersion OrElse Not value.Description.Equals(cur.Description) Then
          Me(value.ID) = value
          MarkAsModified()
        End If
      Else
        Add(value)
      End If
    Next

    For Each id In curIDs
      Remove(id)
    Next
  End Sub

End Class

Public Class RestrictionCollection(Of T As {IObjectIdentity, INeedPublication})
  Inherits PersistentDictionary(Of Guid, Restriction(Of T))

  Public Sub New()
    MyBase.New("RestrictionCollection")
  End Sub

  Public Overloads Sub Add(id As Guid, value As Restriction(Of T))
    MyBase.Add(id, value)
  End Sub

  Public Overloads Sub Add(value As Restriction(Of T), objectSource As ObjectSource)
    ' This overload keys the entry by the wrapped Value's ID, while AddOrUpdate keys by the
    ' restriction's own ID.
    MyBase.Add(value.Value.ID, value, objectSource)
  End Sub


  Public Overloads Sub AddOrUpdate(values As List(Of Restriction(Of T)))
    'All Current values
    Dim curIDs As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)

        ' A restriction that needs publication is always replaced and marks the collection
        ' modified, even when its Scope is unchanged.
        If value.NeedsPublication OrElse value.Scope <> Me(value.ID).Scope Then
          Me(value.ID) = value
          MarkAsModified()
        End If
      Else
        Add(value.ID, value)
      End If
    Next

    For Each id In curIDs
      Remove(id)
    Next
  End Sub


  Public Overrides Function Equals(obj As Object) As Boolean
    'Exit if the wrong type or different number of values
    Dim cont As RestrictionCollection(Of T) = TryCast(obj, RestrictionCollection(Of T))
    If cont Is Nothing OrElse Me.Count <> cont.Count Then Return False

    For Each pair In Me
      'Return false if there is a missing Key
      If Not cont.ContainsKey(pair.Key) Then Return False

      'Return false if the value is different
      Dim value As Restriction(Of T) = cont(pair.Key)
      If Not Object.Equals(pair.Value, value) Then Return False
    Next

    'Return true when they are the same
    Return True
  End Function

End Class

Public Class WarningCollection
  Inherits PersistentDictionary(Of Guid, Warning)

  Public Sub New()
    MyBase.New("WarningCollection")
  End Sub


  Public Overloads Sub Add(value As Warning)
    MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(value As Warning, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub


  Public Overloads Sub AddOrUpdate(values As List(Of Warning))
    'All Current values
    Dim curIDs As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)

        Dim cur = Me(value.ID)
        ' Only PresentationType, Time and Message decide whether a warning counts as changed.
        If value.PresentationType <> cur.PresentationType OrElse Not value.Time.Equals(cur.Time) OrElse Not value.Message.Equals(cur.Message) Then
          Me(value.ID) = value
          MarkAsModified()
        End If
      Else
        Add(value)
      End If
    Next

    For Each id In curIDs
      Remove(id)
    Next
  End Sub


  Public Overrides Function Equals(obj As Object) As Boolean
    'Exit if the wrong type or different number of values
    Dim cont As WarningCollection = TryCast(obj, WarningCollection)
    If cont Is Nothing OrElse Me.Count <> cont.Count Then Return False

    For Each pair In Me
      'Return false if there is a missing Key
      If Not cont.ContainsKey(pair.Key) Then Return False

      'Return false if the value is different
      Dim value As Warning = cont(pair.Key)
      If Not Object.Equals(pair.Value, value) Then Return False
    Next

    'Return true when they are the same
    Return True
  End Function

End Class
