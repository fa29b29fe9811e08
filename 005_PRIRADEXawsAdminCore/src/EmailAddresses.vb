''' <summary>
''' Holds all e-mail addresses as a lazily created shared list: the first access to List builds the
''' instance, fills it from the current data provider with each entry tagged as loaded, and marks it
''' unmodified. Store writes changes back in a fixed order, first removed, then modified, then added
''' items, through each address's Remove, Edit or Add, and then marks the collection stored.
''' </summary>
Public Class EmailAddresses
  Inherits EmailAddressCollection
  Implements IStorable

#Region "Declarations"
  Private _provider As Data.IDataProvider
#End Region


#Region "Public properties"
  Private Shared _list As EmailAddresses
  Public Shared ReadOnly Property List As EmailAddresses
    Get
      If _list Is Nothing Then
        _list = New EmailAddresses
        _list.LoadEmailAddresses()
      End If
      Return _list
    End Get
  End Property

#End Region

#Region "Constructors"
  Friend Sub New()
    _provider = Data.Provider.GetCurrentProvider()
  End Sub

  Private Sub LoadEmailAddresses()
    Dim emailAddresses As List(Of EmailAddress) = _provider.GetEmailAddresses()
    For Each emailAddress In emailAddresses
      Me.Add(emailAddress, Utils.Collections.ObjectSource.Loaded)
    Next
    MarkAsNotModified()
  End Sub
#End Region


#Region "Interface Implementations"
  Public Sub [Store]() Implements IStorable.Store
    'Zuerst alle geloeschten Objekte behandeln
    For Each emailAddress In RemovedItems
      emailAddress.Remove(_provider)
    Next
    'dann die geänderten Objekte updaten
    For Each emailAddress In ModifiedItems
      emailAddress.Edit(_provider)
    Next
    'zuletzt die neuen Objekte hinzufügen
    For Each emailAddress In AddedItems
      emailAddress.Add(_provider)
    Next

    MarkAsStored()
  End Sub
#End Region
End Class
