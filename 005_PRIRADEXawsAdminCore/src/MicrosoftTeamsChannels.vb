Imports PRIRADEX.Utils.Collections

''' <summary>
''' One shared list of all Teams channels for the whole process. It is loaded on first access to
''' List.
''' </summary>
Public Class MicrosoftTeamsChannels
    Inherits MicrosoftTeamsChannelCollection
    Implements IStorable

#Region " Provider "

    Private ReadOnly _provider As Data.IDataProvider

#End Region

#Region " List logic "

    Private Shared _list As MicrosoftTeamsChannels

    Private Shared ReadOnly SyncObject As New Object

    Public Shared ReadOnly Property List As MicrosoftTeamsChannels
        Get
            ' NOTE: Access to the underlying collection
            '       is synchronized to ensure that only
            '       a single instance can ever be created.

            SyncLock SyncObject
                ' Creating and loading both happen inside the lock, so a second thread waits for a
                ' filled list and never sees a half-loaded one.
                If _list Is Nothing Then
                    ' Create list
                    _list = New MicrosoftTeamsChannels

                    ' Load data
                    _list.LoadMicrosoftTeamsChannels()
                End If
            End SyncLock

            Return _list
        End Get
    End Property

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Erstellt die Liste.
    ''' </summary>
    ''' <remarks>
    ''' Die Liste soll unabhängig von ihrer tatsächlichen Anzahl Einträgen als
    ''' "Modifiziert" markiert sein solange sie noch nie gespeichert wurde. Aus
    ''' diesem Grund, wie auch wegen der anderen Logik beim Setzen der "Modified"
    ''' Flagge bei einer neuen Collection, wird vom Aufruf an MyBase.MarkAsStored
    ''' abgesehen.
    ''' </remarks>
    Friend Sub New()
        _provider = Data.Provider.GetCurrentProvider
    End Sub

#End Region

#Region " Store "

    Public Sub Store() Implements IStorable.Store
        ' Delete removed items
        For Each channel In RemovedItems
            ' Same order as the group list: removed, then modified, then added.
            channel.Remove(_provider)
        Next

        ' Update modified items
        For Each channel In ModifiedItems
            channel.Edit(_provider)
        Next

        ' Insert added items
        For Each channel In AddedItems
            channel.Add(_provider)
        Next

        MarkAsStored()
    End Sub

#End Region

#Region " Load MicrosoftTeamsChannels "

    Private Sub LoadMicrosoftTeamsChannels()
        ' Load channels as list
        Dim channels As List(Of MicrosoftTeamsChannel) = _provider.GetMicrosoftTeamsChannels

        ' Store them in the dictionary
        For Each channel In channels
            ' Added with the Loaded source and then marked not modified, so loaded channels are
            ' not inserted again on the next Store. There is no Clear here; this method is only
            ' called on a fresh instance.
            Add(channel, ObjectSource.Loaded)
        Next

        MarkAsNotModified()
    End Sub

#End Region

End Class
