Option Explicit On
Option Strict On

Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Collections

''' <summary>
''' Seznam adres.
''' </summary>
Public Class Addresses : Inherits AddressCollection : Implements IStorable
   Private _provider As Data.IDataProvider

   Private Shared _list As Addresses
   ''' <summary>
   ''' First access loads every address from the current provider. Later accesses return the same
   ''' instance.
   ''' </summary>
   Public Shared ReadOnly Property List As Addresses
      Get
         If _list Is Nothing Then
            _list = New Addresses()
            _list.LoadAddresses()
         End If
         Return _list
      End Get
   End Property

   Friend Sub New()
      MyBase.New()
      ' The provider is taken once here. Store and load always use this one.
      _provider = Data.Provider.GetCurrentProvider()
   End Sub

   Private Sub LoadAddresses()
      For Each a In _provider.GetAddresses()
         ' Loaded with ObjectSource.Loaded, so these items do not count as added and Store does not
         ' write them back.
         Add(a, ObjectSource.Loaded)
      Next
      '  mark as not modified
      MarkAsNotModified()
   End Sub

   ''' <summary>
   ''' Removals run first, then edits, then additions. Each removal strips its references before the
   ''' row is deleted.
   ''' </summary>
   Public Sub Store() Implements IStorable.Store
      ' Removed items
      For Each a In RemovedItems
         a.Remove(_provider)
      Next


      ' Modified items
      For Each a In ModifiedItems
         a.Edit(_provider)
      Next


      ' Added items
      For Each a In AddedItems
         a.Add(_provider)
      Next

      ' Reset object status
      MarkAsStored()
   End Sub

End Class
