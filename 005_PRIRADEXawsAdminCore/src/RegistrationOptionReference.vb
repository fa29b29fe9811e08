' Represents a reference to a registration option by ID and type, with a caption and the ID of a
' remark group, plus a keyed collection of such references. Objects built through Create or Copy
' start marked new, while the Friend constructor marks them loaded. Equality looks only at ID and
' Type, and the collection's AddOrUpdate and Equals build on that, so a caption change alone never
' counts as a difference.
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

Public Class RegistrationOptionReference
    Inherits ObjectBase
    Implements IObjectIdentity

    Private _Id As Guid

    Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
        Get
            ID = _Id
        End Get
    End Property

    ''' <summary>
    ''' A readonly field, assigned only in the constructors.
    ''' </summary>
    Public ReadOnly Type As RegistrationOptionType

    Private _caption As String
    Public Property Caption As String
        Get
            Caption = _caption
        End Get
        Set(value As String)
            If value <> _caption Then
                _caption = value

                Me.MarkAsModified()
            End If
        End Set
    End Property

    Private _RemarkGroupId As Guid
    Public ReadOnly Property RemarkGroupId As Guid
        Get
            Return _RemarkGroupId
        End Get
    End Property

    ''' <summary>
    ''' The unused dummy parameter only gives this constructor a signature distinct from the Friend
    ''' one, letting it mark the object new instead of loaded.
    ''' </summary>
    Private Sub New(id As Guid, type As RegistrationOptionType, caption As String, remarkGroupId As Guid, dummy As Object)
        _Id = id
        Me.Type = type
        _caption = caption
        _RemarkGroupId = remarkGroupId
        MarkAsNew()
    End Sub

    Friend Sub New(id As Guid, type As RegistrationOptionType, caption As String, remarkGroupId As Guid)

        _Id = id
        Me.Type = type
        _caption = caption
        _RemarkGroupId = remarkGroupId
        MarkAsLoaded()

    End Sub
    Public Shared Function Create(id As Guid, type As RegistrationOptionType, caption As String, remarkGroupId As Guid) As RegistrationOptionReference

        Return New RegistrationOptionReference(id, type, caption, remarkGroupId, Nothing)

    End Function

    ''' <summary>
    ''' Copies ID, Type, Caption and RemarkGroupId into a new object that is marked new, not loaded.
    ''' </summary>
    Public Function Copy() As RegistrationOptionReference

        Return New RegistrationOptionReference(ID, Type, Caption, Me.RemarkGroupId, Nothing)

    End Function

    Public Function MatchesSearch(pattern As String) As Boolean

        Return Me.Caption.ContainsIgnoringCase(pattern)

    End Function

    ''' <summary>
    ''' Only ID and Type count; Caption and RemarkGroupId are ignored.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As RegistrationOptionReference = TryCast(obj, RegistrationOptionReference)
        If other Is Nothing Then
            Return False
        End If

        If Me.ID <> other.ID Then
            Return False
        End If

        If Me.Type <> other.Type Then
            Return False
        End If

        Return True
    End Function

End Class

Public Class RegistrationOptionReferenceCollection
    Inherits PersistentDictionary(Of Guid, RegistrationOptionReference)

    Public Sub New()
        MyBase.New("RegistrationOptionReferenceCollection")
    End Sub

    Overloads Sub Add(value As RegistrationOptionReference)
        MyBase.Add(value.ID, value)
    End Sub

    ''' <summary>
    ''' Passes objectSource on to the base Add.
    ''' </summary>
    Overloads Sub Add(value As RegistrationOptionReference, objectSource As ObjectSource)
        MyBase.Add(value.ID, value, objectSource)
    End Sub

    ''' <summary>
    ''' Adds unknown IDs and removes IDs missing from referenceList. A reference already present is
    ''' kept as it is, so a newer caption in the list is not applied.
    ''' </summary>
    Public Sub AddOrUpdate(referenceList As List(Of RegistrationOptionReference))
        Dim toDelete As New List(Of Guid)(Me.Keys)
        For Each newReference In referenceList
            If Me.ContainsKey(newReference.ID) Then
                toDelete.Remove(newReference.ID)
            Else
                Me.Add(newReference)
            End If
        Next

        For Each [option] In toDelete
            Me.Remove([option])
        Next

    End Sub

    ''' <summary>
    ''' Equal when the counts match and every key maps to an equal reference, which by the element
    ''' Equals means the same ID and Type.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As RegistrationOptionReferenceCollection = TryCast(obj, RegistrationOptionReferenceCollection)
        If other Is Nothing OrElse Me.Count <> other.Count Then
            Return False
        End If

        For Each value In Me
            If Not other.ContainsKey(value.Key) Then
                Return False
            Else
                Dim otherValue As RegistrationOptionReference = other.Item(value.Key)

                If Not Object.Equals(value.Value, otherValue) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

End Class
