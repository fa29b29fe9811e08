' Describes a publish target that is a file path, adding a path, a publish method and a timeout to
' the common endpoint state. New endpoints come from CreateFileEndpoint, which runs the private
' constructor and then the defaults, leaving the object marked new. Stored endpoints are rebuilt
' through the Friend constructor, which marks them loaded and which Clone also uses. Each setter
' here calls MarkAsModified after storing the value.
Namespace Endpoints
    Public Class FileEndpoint
        Inherits PublishEndpoint
        Public Enum FilePublishMethod
            DeleteCreate
            Replace
            MoveCreate
        End Enum

        ''' <summary>
        ''' The constructors assign these fields directly, which skips the MarkAsModified call that
        ''' the property setters make.
        ''' </summary>
        Protected _path As String
        Protected _publishMethod As FilePublishMethod
        Protected _publishTimeout As Integer

        ''' <summary>
        ''' Initial PublishTimeout for endpoints made by CreateFileEndpoint; loaded endpoints keep
        ''' their stored value.
        ''' </summary>
        Public Const DEFAULT_PUBLISH_TIMEOUT_IN_SECONDS = 5


        Public Property Path As String
            Get
                Return _path
            End Get
            Set(value As String)
                _path = value
                MarkAsModified()
            End Set
        End Property

        Public Property PublishMethod As FilePublishMethod
            Get
                Return _publishMethod
            End Get
            Set(value As FilePublishMethod)
                _publishMethod = value
                MarkAsModified()
            End Set
        End Property

        Public Property PublishTimeout As Integer
            Get
                Return _publishTimeout
            End Get
            Set(value As Integer)
                _publishTimeout = value
                MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Reached only through CreateFileEndpoint, which applies the defaults next; the base
        ''' constructor supplies a Default output format without encryption.
        ''' </summary>
        Private Sub New(id As Guid)
            MyBase.New(id)
            MarkAsNew()
        End Sub

        Friend Sub New(id As Guid,
                       publishingDate As DateTime?,
                       pendingPublication As Boolean,
                       clientSession As Integer,
                       prePublishScript As String,
                       postPublishScript As String,
                       path As String,
                       publishMethod As FilePublishMethod,
                       publishTimeout As Integer,
                       outputFormat As OutputFormat,
                       expiredRemarkPublicationOffset As Integer,
                       publishedBy As String,
                       publishRemarkTags As Boolean,
                       lastUpdate As String)

            MyBase.New(id, publishingDate, pendingPublication, clientSession, outputFormat, prePublishScript, postPublishScript, expiredRemarkPublicationOffset, publishedBy, publishRemarkTags, lastUpdate)
            _path = path
            _publishMethod = publishMethod
            _publishTimeout = publishTimeout
            MarkAsLoaded()
        End Sub
        Public Function GetAbsolutePath() As String
            Return Helper.GenerateFullPathWithEnvironmentVariableReplacement(Path, Nothing)
        End Function

        Public Shared Function CreateFileEndpoint(id As Guid) As FileEndpoint
            Dim newFileEndpoint As New FileEndpoint(id)
            newFileEndpoint.SetDefaultValues()
            Return newFileEndpoint
        End Function

        ''' <summary>
        ''' An endpoint of another type returns False before the base comparison runs; after that
        ''' the base fields, Path, PublishMethod and PublishTimeout are compared. ID is not
        ''' compared, so two endpoints with different IDs but identical settings are equal.
        ''' </summary>
        Public Overrides Function Equals(endpoint As PublishEndpoint) As Boolean
            Dim fileEndpoint As FileEndpoint = TryCast(endpoint, FileEndpoint)
            If fileEndpoint Is Nothing Then
                Return False
            ElseIf Not MyBase.Equals(endpoint) Then
                Return False
            ElseIf fileEndpoint.Path <> Path OrElse
                   fileEndpoint.PublishMethod <> PublishMethod OrElse
                   fileEndpoint.PublishTimeout <> PublishTimeout Then
                Return False

            End If

            Return True

        End Function

        ''' <summary>
        ''' Uses the Friend constructor, so the copy is marked loaded whatever state the source is
        ''' in; OutputFormat is cloned rather than shared.
        ''' </summary>
        Public Overrides Function Clone() As PublishEndpoint
            Return New FileEndpoint(ID, PublishingDate, PendingPublication, ClientSession, PrePublishScript, PostPublishScript, Path, PublishMethod, PublishTimeout, OutputFormat.Clone, ExpiredRemarkPublicationOffset, PublishedBy, PublishRemarkTags, LastUpdate)
        End Function

        Public Overrides Function Content() As String
            Return Path
        End Function

        Public Overrides Function MatchesSearch(pattern As String) As Boolean
            Return ContainsIgnoringCase(Path, pattern)
        End Function

        ''' <summary>
        ''' Path and the scripts stay Nothing; only the method and timeout get values here.
        ''' MarkAsNew runs last, so the object ends marked new.
        ''' </summary>
        Private Sub SetDefaultValues()
            MyBase.SetDefaultValues()
            _publishMethod = FilePublishMethod.DeleteCreate
            _publishTimeout = DEFAULT_PUBLISH_TIMEOUT_IN_SECONDS

            MarkAsNew()
        End Sub

    End Class

End Namespace
