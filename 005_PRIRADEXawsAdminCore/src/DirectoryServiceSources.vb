Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

''' <summary>
''' The configured directory service sources, keyed by their ID and loaded once from the current
''' provider.
''' </summary>
Public Class DirectoryServiceSources
  Inherits PersistentDictionary(Of String, IDirectoryServiceSource)
  Implements IStorable

  Private ReadOnly _provider As IDataProvider = Provider.GetCurrentProvider
  Private Shared _list As DirectoryServiceSources

  Public Shared ReadOnly Property List As DirectoryServiceSources
    Get
      If _list Is Nothing Then
        _list = New DirectoryServiceSources()
        _list.LoadDirectoryServices()
      End If
      Return _list
    End Get
  End Property

  Friend Sub New()
    MyBase.New("DirectoryServiceSources")
  End Sub

  Private Sub LoadDirectoryServices()
    Clear()
    For Each source In _provider.GetDirectoryServices()
      Add(source.ID, source, ObjectSource.Loaded)
    Next
    MarkAsNotModified()
  End Sub

  Public Overloads Sub Add(source As IDirectoryServiceSource)
    MyBase.Add(source.ID, source)
  End Sub

  ''' <summary>
  ''' Returns the source with this ID, or Nothing.
  ''' </summary>
  Public Function GetById(id As String) As IDirectoryServiceSource
    Dim source As IDirectoryServiceSource = Nothing
    If id IsNot Nothing AndAlso TryGetValue(id, source) Then Return source
    Return Nothing
  End Function

  ''' <summary>
  ''' The source marked as default, else the first one, else Nothing.
  ''' </summary>
  Public Function GetDefault() As IDirectoryServiceSource
    Return If(Values.FirstOrDefault(Function(s) s.IsDefault), Values.FirstOrDefault())
  End Function

  ''' <summary>
  ''' Syncs with values: new IDs are added, IDs absent from values are removed, and a source
  ''' whose ID is present replaces the stored one when they differ.
  ''' </summary>
  Public Sub AddOrUpdate(values As List(Of IDirectoryServiceSource))
    Dim curIDs As New List(Of String)(Keys)
    For Each value In values
      If ContainsKey(value.ID) Then
        curIDs.Remove(value.ID)
        If Not Object.Equals(Me(value.ID), value) Then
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

  ''' <summary>
  ''' Removals run first, then edits, then additions.
  ''' </summary>
  Public Sub Store() Implements IStorable.Store
    For Each source In RemovedItems
      _provider.RemoveDirectoryService(source)
    Next
    For Each source In ModifiedItems
      _provider.EditDirectoryService(source)
    Next
    For Each source In AddedItems
      _provider.AddDirectoryService(source)
    Next
    MarkAsStored()
  End Sub

End Class
