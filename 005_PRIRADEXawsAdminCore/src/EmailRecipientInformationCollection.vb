''' <summary>
''' Tracks the last send date for each recipient Guid in a persistent dictionary keyed by each
''' item's ID; AddOrUpdate makes the stored key set match a supplied list.
''' </summary>
Public Class EmailRecipientInformation
    Inherits PRIRADEX.Utils.Persistency.ObjectBase
    Implements IObjectIdentity

    Public Property ID As Guid Implements IObjectIdentity.ID

    Public Property LastSendDate As Date

    Public Sub New(recipientId As Guid, lastSendDate As Date)
        Me.ID = recipientId
        Me.LastSendDate = lastSendDate
    End Sub
End Class
Public Class EmailRecipientInformationCollection
    Inherits Utils.Collections.PersistentDictionary(Of Guid, EmailRecipientInformation)

    Public Sub New()
        MyBase.New("EmailRecipientInformationCollection")
    End Sub

    Public Overloads Sub Add(value As EmailRecipientInformation)
        ' The key always comes from value.ID, so each stored key equals its item's ID.
        Add(value.ID, value)
    End Sub
    Public Overloads Sub Add(value As EmailRecipientInformation, objectSource As Utils.Collections.ObjectSource)
        Add(value.ID, value, objectSource)
    End Sub

    ''' <summary>
    ''' Only new IDs are added, so existing entries keep their stored LastSendDate, and IDs missing
    ''' from values are removed; stored {A,B} with values {B,C} keeps B unchanged, adds C and
    ''' removes A.
    ''' </summary>
    Public Sub AddOrUpdate(values As IEnumerable(Of EmailRecipientInformation))
        ' convert keys to list, to be able to remove elements afterwards:
        Dim keysToRemove As New List(Of Guid)(Keys)
        For Each item As EmailRecipientInformation In values
            If ContainsKey(item.ID) Then
                ' normal update => just keep the item:
                keysToRemove.Remove(item.ID)
            Else
                ' is an insert
                Add(item)
            End If
        Next

        ' everything left in keysToRemove is to be deleted:
        For Each itemId In keysToRemove
            Remove(itemId)
        Next
    End Sub

End Class
