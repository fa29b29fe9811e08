''' <summary>
''' A resolve message that adds a presentation type and a content type to the base message data;
''' both count in equality and in copying. Clone and the public Copy go through one private Copy
''' that clones the content. Clone keeps the creation and modification dates, while Copy gives both
''' the current time.
''' </summary>
Public Class ResolveMessage
    Inherits ResolveMessageBase

#Region "(public) Properties"

    Private _presentationType As PresentationType
    Public Property PresentationType() As PresentationType
        Get
            Return _presentationType
        End Get
        Set(ByVal value As PresentationType)
            ' UpdateModifier runs only when the presentation type actually changes; assigning the
            ' current value again does nothing.
            If (Not value = _presentationType) Then
                _presentationType = value
                UpdateModifier()
            End If
        End Set
    End Property

    Private _contentType As ResolveMessageContentType
    Public Property ContentType() As ResolveMessageContentType
        Get
            Return _contentType
        End Get
        Set(ByVal value As ResolveMessageContentType)
            ' Same rule as for PresentationType: only a real change reaches UpdateModifier.
            If (Not value = _contentType) Then
                _contentType = value
                UpdateModifier()
            End If
        End Set
    End Property

#End Region

#Region "(public) Constructor(s)"

    Public Sub New(ByVal displayDuration As Integer, ByVal presentationType As PresentationType, ByVal content As MultilingualString, ByVal startTime As ResolveMessageTime, ByVal contentType As ResolveMessageContentType)
        ' When no dates are supplied, both start at the current time.
        Me.New(displayDuration, presentationType, content, startTime, contentType, Date.Now, Date.Now)
    End Sub

    Public Sub New(ByVal displayDuration As Integer, ByVal presentationType As PresentationType, ByVal content As MultilingualString, ByVal startTime As ResolveMessageTime, ByVal contentType As ResolveMessageContentType, ByVal creationDate As DateTime, ByVal modificationDate As DateTime)
        MyBase.New(displayDuration, content, startTime, creationDate, modificationDate)
        ' Assigned to the fields directly, so the passed modification date is kept, as
        ' MobileResolveMessage also does.
        _presentationType = presentationType
        _contentType = contentType
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Overrides Function Clone() As Object
        Return Copy(True)
    End Function

    Public Function Copy() As ResolveMessage
        Return Copy(False)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison must pass first; after that, both the presentation type and the
        ' content type must match.
        If (Not MyBase.Equals(obj)) Then
            Return False
        End If

        Dim otherMessage As ResolveMessage = TryCast(obj, ResolveMessage)
        If (otherMessage Is Nothing) Then
            Return False
        End If

        Return (PresentationType() = otherMessage.PresentationType()) AndAlso (ContentType() = otherMessage.ContentType())
    End Function

#End Region

#Region "(private) Method(s)"

    Private Function Copy(ByVal isClone As Boolean) As ResolveMessage
        ' A Nothing content stays Nothing in the copy. Otherwise it is cloned, so the copy holds
        ' its own content object.
        Return New ResolveMessage(DisplayDuration(), Me.PresentationType(), If(Content() Is Nothing, CType(Nothing, MultilingualString), CType(Content.Clone(), MultilingualString)), Me.StartTime(), ContentType(), If(isClone = True, _creationDate, DateTime.Now), If(isClone = True, _modificationDate, DateTime.Now))
    End Function

#End Region

End Class
