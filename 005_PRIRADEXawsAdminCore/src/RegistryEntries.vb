' Holds one shared collection of registry entries, loaded from the current data provider when List
' is first read, and written back by Store, which sends removed, modified and added items to that
' provider in that order.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

Public Class RegistryEntries
    Inherits RegistryEntryCollection
    Implements IStorable

    Private _provider As IDataProvider = Provider.GetCurrentProvider()

    Private Shared _list As RegistryEntries
    Public Shared ReadOnly Property List() As RegistryEntries
        Get
            ' The first read of List builds and loads the instance, and later reads return that
            ' same one.
            If _list Is Nothing Then
                _list = New RegistryEntries()
                _list.LoadRegistryEntries()
            End If
            Return _list
        End Get
    End Property

    Friend Sub New()
    End Sub

    Public Sub Store() Implements IStorable.Store

        For Each registryEntry In Me.RemovedItems
            registryEntry.Remove(_provider)
        Next

        For Each registryEntry In Me.ModifiedItems
            registryEntry.Edit(_provider)
        Next

        For Each registryEntry In Me.AddedItems
            registryEntry.Add(_provider)
        Next

        ' Runs only after every removal, edit and addition has been passed to the provider.
        Me.MarkAsStored()

    End Sub


    Private Sub LoadRegistryEntries()
        Dim registryEntries As List(Of RegistryEntry) = _provider.GetRegistryEntries()
        For Each registryEntry In registryEntries
            Me.Add(registryEntry, ObjectSource.Loaded)
        Next
        Me.MarkAsNotModified()
    End Sub


End Class
