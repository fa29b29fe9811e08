' Dictionary of publish endpoints keyed by each endpoint's ID, built on a persistent dictionary
' base that carries change state. The Add overloads and the typed AddRange methods all take the
' key from the endpoint itself. PendingPublication reports whether any endpoint awaits
' publication, and MarkAsPendingForPublication flags every endpoint. AddOrUpdate brings the
' contents in line with a supplied list.
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.aws.Admin.Core.Endpoints

Public Class EndpointCollection
    Inherits PersistentDictionary(Of Guid, PublishEndpoint)

    Public ReadOnly Property PendingPublication As Boolean
        Get
            Return Values.Any(Function(x) x.PendingPublication)
        End Get
    End Property

    Public Sub New()
        MyBase.New("EndpointCollection")

    End Sub

    Public Overloads Sub Add(value As PublishEndpoint)
        Add(value.ID, value)
    End Sub

    Public Overloads Sub Add(value As PublishEndpoint, objectSource As ObjectSource)
        Add(value.ID, value, objectSource)
    End Sub

    ''' <summary>
    ''' There is one overload for each concrete endpoint type. Each adds every item through Add, so
    ''' the key is always the endpoint's ID.
    ''' </summary>
    Public Sub AddRange(ByVal endpoints As IEnumerable(Of FileEndpoint))
        For Each eEndpoint As FileEndpoint In endpoints
            Add(eEndpoint)
        Next
    End Sub

    Public Sub AddRange(ByVal endpoints As IEnumerable(Of FtpEndpoint))
        For Each eEndpoint As FtpEndpoint In endpoints
            Add(eEndpoint)
        Next
    End Sub

    Public Sub AddRange(ByVal endpoints As IEnumerable(Of WebDavEndpoint))
        For Each eEndpoint As WebDavEndpoint In endpoints
            Add(eEndpoint)
        Next
    End Sub

    Public Sub AddRange(ByVal endpoints As IEnumerable(Of FirebaseRealtimeDatabaseEndpoint))
        For Each eEndpoint As FirebaseRealtimeDatabaseEndpoint In endpoints
            Add(eEndpoint)
        Next
    End Sub

    Public Sub AddRange(ByVal endpoints As IEnumerable(Of AzureBlobStorageEndpoint))
        For Each eEndpoint As AzureBlobStorageEndpoint In endpoints
            Add(eEndpoint)
        Next
    End Sub

    Public Sub AddRange(ByVal endpoints As IEnumerable(Of MongoDbAtlasEndpoint))
        For Each eEndpoint As MongoDbAtlasEndpoint In endpoints
            Add(eEndpoint)
        Next
    End Sub

    Public Sub MarkAsPendingForPublication()
        For Each eEndpoint As PublishEndpoint In Values
            eEndpoint.PendingPublication = True
        Next
    End Sub

    ''' <summary>
    ''' Makes the collection match values. With existing keys A and B, and input holding a changed A
    ''' and a new C: A is replaced and the collection is marked modified, C is added, and B, absent
    ''' from the input, is removed. An entry that is equal by the endpoint's Equals is left
    ''' untouched.
    ''' </summary>
    Public Sub AddOrUpdate(values As List(Of PublishEndpoint))
        Dim remainingKeys As New List(Of Guid)(Me.Keys)

        For Each eValue As PublishEndpoint In values
            If ContainsKey(eValue.ID) Then
                remainingKeys.Remove(eValue.ID)

                Dim oldValue As PublishEndpoint = Me(eValue.ID)
                ' Update if value changed.
                If Not eValue.Equals(oldValue) Then
                    Me(eValue.ID) = eValue
                    MarkAsModified()
                End If
            Else
                ' New item.
                Add(eValue)
            End If
        Next

        ' Remove keys not in the collection.
        For Each eKey As Guid In remainingKeys
            Remove(eKey)
        Next
    End Sub

End Class
