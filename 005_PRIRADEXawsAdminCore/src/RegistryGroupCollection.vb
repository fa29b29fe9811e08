Imports PRIRADEX.Utils.Collections

''' <summary>
''' Keyed by the group ID.
''' </summary>
Public Class RegistryGroupCollection
  Inherits PersistentDictionary(Of Guid, RegistryGroup)

  Public Sub New()
    MyBase.New("RegistryGroupCollection")
  End Sub

  ''' <summary>
  ''' Fügt die Registergruppe zur Liste hinzu
  ''' </summary>
  ''' <param name="value">Registergruppe</param>
  Public Overloads Sub Add(value As RegistryGroup)
    MyBase.Add(value.ID, value)
  End Sub

  ''' <summary>
  ''' Fügt die Registergruppe mit einer angegebenen Quelle zur Liste hinzu
  ''' </summary>
  ''' <param name="value">Registergruppe</param>
  ''' <param name="objectSource">Herkunft der Objekte</param>
  Public Overloads Sub Add(value As RegistryGroup, objectSource As ObjectSource)
    MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Fügt Registrygroups hinzu oder aktualisiert sie
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As List(Of RegistryGroup))
    ' Makes the key set match the given list. With {A, B} held and {B, C} given, C is added, A
    ' is removed and the existing B object is kept, not replaced.
    Dim arrayOfRegistryGroupIDs As New List(Of Guid)(Keys)
    For Each value In values
      If ContainsKey(value.ID) Then
        arrayOfRegistryGroupIDs.Remove(value.ID)
      Else
        Add(value)
      End If
    Next
    For Each ID In arrayOfRegistryGroupIDs
      Remove(ID)
    Next
  End Sub
End Class
