' Models a WebDAV publication target as a publish endpoint that holds a target URI and optional
' credentials. The factory builds through the private constructor and then applies the base
' defaults and the new mark. The Friend constructor restores a stored endpoint and marks it
' loaded, and both setters mark it modified. Content and search both work from the text of the
' target URI.
Namespace Endpoints
    ''' <summary>
    ''' Represents an WebDAV endpoint configuration.
    ''' </summary>
    Public Class WebDavEndpoint
        Inherits PublishEndpoint

        Private _target As Uri

        Private _credentials As EndpointCredentials


#Region " Constructors "
#Region " Public "
        ''' <summary>
        ''' Creates a new instance of an new, preconfigured <see cref="WebDavEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        Public Shared Function CreateWebDavEndpoint(ByVal id As Guid) As WebDavEndpoint

            Dim p As New WebDavEndpoint(id)
            p.SetDefaultValues()

            Return p
        End Function
#End Region

#Region " Protected "
#End Region

#Region " Private "
        ''' <summary>
        ''' Creates a new instance of an new, preconfigured <see cref="WebDavEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        Private Sub New(ByVal id As Guid)
            ' Unlike the full constructor, this one sets no state mark; SetDefaultValues marks the
            ' object new afterwards.
            MyBase.New(id)
        End Sub

        ''' <summary>
        ''' Creates a new WebDavEndpoint object.
        ''' </summary>
        Friend Sub New(ByVal id As Guid, ByVal publishingDate As Date?, ByVal pendingPublication As Boolean,
                       ByVal clientSession As Integer, ByVal prePublishScript As String, ByVal postPublishScript As String,
                       ByVal target As Uri, ByVal credentials As EndpointCredentials, ByVal outputFormat As OutputFormat,
                       ByVal expiredRemarkPublicationOffset As Integer, ByVal publishedBy As String, ByVal publishRemarkTags As Boolean,
                       ByVal lastUpdate As String)
            MyBase.New(id, publishingDate, pendingPublication, clientSession, outputFormat,
                       prePublishScript, postPublishScript, expiredRemarkPublicationOffset, publishedBy, publishRemarkTags, lastUpdate)
            ' Fields are set directly, so MarkAsLoaded is the only state change the restore makes.
            Me._target = target
            Me._credentials = credentials

            Me.MarkAsLoaded()
        End Sub
#End Region
#End Region

#Region " Properties "
#Region " Public "
        ''' <summary>
        ''' Gets or sets the target URI.
        ''' </summary>
        Public Property Target As Uri
            Get
                Return Me._target
            End Get
            Set(ByVal value As Uri)
                Me._target = value
                Me.MarkAsModified()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the user's credentials.
        ''' </summary>
        Public Property Credentials As EndpointCredentials
            Get
                Return Me._credentials
            End Get
            Set(ByVal value As EndpointCredentials)
                Me._credentials = value
                Me.MarkAsModified()
            End Set
        End Property
#End Region
#End Region

#Region " Methods "
#Region " Public "
        Public Overrides Function Equals(ByVal endpoint As PublishEndpoint) As Boolean
            Dim other = TryCast(endpoint, WebDavEndpoint)
            ' Any difference in type, base fields or target ends the comparison before the
            ' credentials are examined.
            If other Is Nothing OrElse Not MyBase.Equals(endpoint) OrElse other.Target <> Target Then
                Return False
            ElseIf other.Credentials IsNot Nothing AndAlso Credentials Is Nothing Then
                Return False
            ElseIf other.Credentials Is Nothing AndAlso Credentials IsNot Nothing Then
                Return False
            ElseIf other.Credentials IsNot Nothing Then
                If other.Credentials.Username <> Credentials.Username Then
                    Return False
                ElseIf other.Credentials.PasswordEncrypted <> Credentials.PasswordEncrypted Then
                    Return False
                End If
            End If

            ' Two endpoints without credentials are equal once their base fields and targets
            ' match.
            Return True
        End Function

        Public Overrides Function Clone() As PublishEndpoint
            ' Credentials are cloned through the null-conditional operator, so Nothing stays
            ' Nothing. The clone goes through the Friend constructor and therefore starts in the
            ' loaded state.
            Return New WebDavEndpoint(ID, PublishingDate, PendingPublication, ClientSession,
                                      PrePublishScript, PostPublishScript, Target,
                                      Credentials?.Clone(), OutputFormat.Clone(), ExpiredRemarkPublicationOffset,
                                      PublishedBy, PublishRemarkTags, LastUpdate)
        End Function

        Public Overrides Function Content() As String
            ' Target must be set; a Nothing target makes this call throw, and MatchesSearch throws
            ' with it.
            Return Me.Target.ToString()
        End Function

        Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
            ' The search is case-insensitive and covers only the target URI, never the user name.
            Return Me.Content().ContainsIgnoringCase(pattern)
        End Function
#End Region

#Region " Protected "
#End Region

#Region " Private "
        ''' <summary>
        ''' Sets the default values for this specific <see cref="PublishEndpoint"/>.
        ''' </summary>
        Private Overloads Sub SetDefaultValues()
            MyBase.SetDefaultValues()
            ' The new mark is applied after the base defaults, whereas the blob storage endpoint
            ' marks new in its constructor before the defaults are applied.
            MyBase.MarkAsNew()
        End Sub
#End Region
#End Region

    End Class

End Namespace
