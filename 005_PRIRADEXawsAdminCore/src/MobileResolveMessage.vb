''' <summary>
''' A resolve message for mobile clients: the base message data plus a content type that counts in
''' equality and in copying. Clone and the public Copy share one private Copy, which gives the new
''' message its own clone of the content. Clone keeps the original creation and modification dates,
''' while Copy stamps both with the current time.
''' </summary>
Public Class MobileResolveMessage
    Inherits ResolveMessageBase

#Region "(public) Properties"

    Private _contentType As ResolveMessageContentType
    Public Property ContentType() As ResolveMessageContentType
        Get
            Return _contentType
        End Get
        Set(ByVal value As ResolveMessageContentType)
            If (Not value = _contentType) Then
                _contentType = value
                ' UpdateModifier runs only when the content type actually changes; assigning the
                ' current value again does nothing.
                UpdateModifier()
            End If
        End Set
    End Property

#End Region

#Region "(public) Constructor(s)"

    Public Sub New(ByVal displayDuration As Integer, ByVal content As MultilingualString, ByVal startTime As ResolveMessageTime, ByVal contentType As ResolveMessageContentType, ByVal creationDate As DateTime, ByVal modificationDate As DateTime)
        MyBase.New(displayDuration, content, startTime, creationDate, modificationDate)
        _contentType = contentType
    End Sub

    Public Sub New(ByVal displayDuration As Integer, ByVal content As MultilingualString, ByVal startTime As ResolveMessageTime, ByVal contentType As ResolveMessageContentType)
        ' A new message takes the current time for both its creation and modification dates.
        Me.New(displayDuration, content, startTime, contentType, Date.Now, Date.Now)
    End Sub

#End Region
#Region "(public) Method(s)"

    Public Overrides Function Clone() As Object
        Return Copy(True)
    End Function

    Public Function Copy() As MobileResolveMessage
        Return Copy(False)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison runs first; this method then adds the type test and the content type
        ' comparison.
        If (Not MyBase.Equals(obj)) Then
            Return False
        End If

        Dim otherMessage As MobileResolveMessage = TryCast(obj, MobileResolveMessage)
        If (otherMessage Is Nothing) Then
            Return False
        End If

        Return (ContentType() = otherMessage.ContentType())
    End Function

#End Region

#Region "(private) Method(s)"

    Private Function Copy(ByVal isClone As Boolean) As MobileResolveMessage
        ' A Nothing content stays Nothing. Otherwise the content is cloned, so the copy holds its
        ' own content object.
        Return New MobileResolveMessage(DisplayDuration(), If(Content() Is Nothing, CType(Nothing, MultilingualString), CType(Content.Clone(), MultilingualString)), StartTime(), ContentType(), If(isClone = True, _creationDate, DateTime.Now), If(isClone = True, _modificationDate, DateTime.Now))
    End Function

#End Region

End Class
