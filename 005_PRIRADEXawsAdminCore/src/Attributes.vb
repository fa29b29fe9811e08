Imports System.Collections.Generic

''' <summary>
''' Single shared attribute list, loaded from the provider on first access to List.
''' </summary>
Public Class Attributes
    Inherits AttributeCollection
    Implements IStorable

#Region " Declarations "

  ' The current data provider
  Private _provider As Data.IDataProvider
  Private Shared _list As Attributes
  Private Shared ReadOnly _listLock As New Object
#End Region

#Region " Properties "

  Public Shared ReadOnly Property List() As Attributes
    Get
      SyncLock _listLock
        If _list Is Nothing Then
          Dim loaded As New Attributes
          loaded.LoadAttributes()
          _list = loaded
        End If
        Return _list
      End SyncLock
    End Get
  End Property

#End Region

#Region " Constructor "

  Friend Sub New()
    ' Get the current supported version / provider
    _provider = Data.Provider.GetCurrentProvider()
  End Sub
#End Region

#Region " Methods "

  ' Loads all attributes
  Private Sub LoadAttributes()
    Dim attributeList As List(Of Attribute)

    ' Get all attributes from the provider
    attributeList = _provider.GetAttributes()

    ' Add all items to the collection
    For Each att As Attribute In attributeList
      Me.Add(att, PRIRADEX.Utils.Collections.ObjectSource.Loaded)
    Next
    ' Freshly loaded attributes count as unmodified.
    MarkAsNotModified()
  End Sub

  ' Store all modifications and deletions
  Public Sub Store() Implements IStorable.Store
    ' Loop through the RemovedItems, and delete each attribute!
    For Each RemovedAttribute As Attribute In Me.RemovedItems
      RemovedAttribute.Remove(_provider)
    Next
    ' Loop through the ModifiedItems, and update each attribute!
    For Each ModifiedAttribute As Attribute In Me.ModifiedItems
      ModifiedAttribute.Edit(_provider)
    Next
    ' Add all new items
    For Each AddedAttribute As Attribute In Me.AddedItems
      AddedAttribute.Add(_provider)
    Next
    MarkAsStored()
  End Sub

  ''' <summary>
  ''' Attributes whose Source has the given source's ID. Attributes without a source are skipped.
  ''' Always searches the shared List.
  ''' </summary>
  Public Function GetAttributesReferencingTo(ByVal source As IDirectoryServiceSource) As List(Of Attribute)

    Dim lAttribute As New List(Of Attribute)
    For Each attr In List.Values
      If attr.Source IsNot Nothing AndAlso
        attr.Source.ID = source.ID Then
        lAttribute.Add(attr)
      End If
    Next
    Return lAttribute
  End Function
#End Region

End Class
