Namespace DirectoryService

''' <summary>
''' Represents a computer.
''' </summary>
Public Class Computer
    Inherits Entity

    ''' <summary>
    ''' Private, so callers outside go through Create, which assigns a fresh random Guid as the id.
    ''' </summary>
    Private Sub New(id As Guid, source As IDirectoryServiceSource, name As String, identifier As ObjectIdentifier, attributes As AttributeValueCollection)
        MyBase.New(id, source, name, identifier, attributes)
    End Sub

    Friend Sub New(id As Guid, source As IDirectoryServiceSource, name As String, identifier As ObjectIdentifier, favorite As Favorite)
        MyBase.New(id, source, name, identifier, favorite)
    End Sub

    ''' <summary>
    ''' Creates a new computer.
    ''' </summary>
    ''' <param name="source">The directory service source this computer relates to.</param>
    ''' <param name="caption">The caption that represents it in the interface.</param>
    ''' <param name="identifier">The full qualified unique identifier.</param>
    ''' <param name="attributes">Attributes hold by this object.</param>
    ''' <returns>The new instance.</returns>
    Public Shared Function Create(source As IDirectoryServiceSource, caption As String, identifier As ObjectIdentifier, attributes As AttributeValueCollection) As Computer
        ' Each call yields a new id, so two Create calls for the same directory object give
        ' distinct ids.
        Return New Computer(Guid.NewGuid(), source, caption, identifier, attributes)
    End Function

    ''' <summary>
    ''' Only another Computer can be equal; the remaining comparison is left to Entity.Equals.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim compareComputer As Computer = TryCast(obj, Computer)
        If compareComputer Is Nothing Then Return False

        Return MyBase.Equals(compareComputer)
    End Function

End Class

End Namespace
