' Holds the state that every kind of publish endpoint shares: its identity, publication
' bookkeeping (pending flag, date, user, session), the output format, pre- and post-publish
' scripts and remark settings. Subclasses supply search, cloning and content text, and they build
' on the two constructors here. The ID-only constructor serves new endpoints and is followed by
' SetDefaultValues. The full constructor restores endpoints from storage and marks them loaded.
' Configuration setters call MarkAsModified and the publication bookkeeping setters do not, and
' Equals compares all of these fields except the ID.
Imports PRIRADEX.Utils.Persistency

Namespace Endpoints
    Public MustInherit Class PublishEndpoint
        Inherits ObjectBase
        Implements IObjectIdentity
        'The unique identifier of the endpoint
        Protected _id As Guid
        'Indicates if the endpoint needs a full publication
        Protected _pendingPublication As Boolean
        'The timestamp of the last full publication
        Protected _publishingDate As DateTime? = Nothing
        'The name of the user of the last publication
        Protected _publishedBy As String
        'The session ID of the last publication
        Protected _clientSession As Integer
        'The publishing method and options for this endpoint
        Protected _outputFormat As OutputFormat
        'The pre-publish script
        Protected _prePublishScript As String
        'The post-publish script
        Protected _postPublishScript As String
        Protected _expiredRemarkPublicationOffset As Integer
        Protected _publishRemarkTags As Boolean

        ''' <summary>
        ''' Private with a Friend setter, so only code in this assembly can change it; the setter
        ''' does not call MarkAsModified, and Equals compares it with String.Equals.
        ''' </summary>
        Private _lastUpdate As String

        '========================================================================================================================
        '---------------------GENERIC IMPLEMENTATIONS AND MUST OVERRIDES---------------------------
        '========================================================================================================================

        Public MustOverride Function MatchesSearch(pattern As String) As Boolean
        Public MustOverride Function Clone() As PublishEndpoint
        Public MustOverride Function Content() As String
        ''' <summary>
        ''' ID has no setter and is fixed by the constructors; Clone passes it on, so the copy keeps
        ''' the same identity.
        ''' </summary>
        Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
            Get
                Return _id
            End Get
        End Property
        ''' <summary>
        ''' This setter does not call MarkAsModified, and neither do the setters of PublishingDate,
        ''' PublishedBy and ClientSession, so recording a publication leaves the endpoint unmarked.
        ''' </summary>
        Public Property PendingPublication As Boolean
            Get
                Return _pendingPublication
            End Get
            Set(value As Boolean)
                _pendingPublication = value
            End Set
        End Property
        Public Property PublishingDate As DateTime?
            Get
                Return _publishingDate
            End Get
            Set(value As DateTime?)
                _publishingDate = value
            End Set
        End Property

        Public Property PublishedBy As String
            Get
                Return _publishedBy
            End Get
            Set(value As String)
                _publishedBy = value
            End Set
        End Property

        Public Property ClientSession As Integer
            Get
                Return _clientSession
            End Get
            Set(value As Integer)
                _clientSession = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the given instance, so later changes made through that OutputFormat
        ''' object show up in this endpoint; Clone avoids the sharing by cloning it.
        ''' </summary>
        Public Property OutputFormat As OutputFormat
            Get
                Return _outputFormat
            End Get
            Set(value As OutputFormat)
                _outputFormat = value
                MarkAsModified()
            End Set
        End Property

        Public Property PrePublishScript As String
            Get
                Return _prePublishScript
            End Get
            Set(value As String)
                _prePublishScript = value
                MarkAsModified()
            End Set
        End Property

        Public Property PostPublishScript As String
            Get
                Return _postPublishScript
            End Get
            Set(value As String)
                _postPublishScript = value
                MarkAsModified()
            End Set
        End Property

        Public Property ExpiredRemarkPublicationOffset As Integer
            Get
                Return _expiredRemarkPublicationOffset
            End Get
            Set(value As Integer)
                _expiredRemarkPublicationOffset = value
                MarkAsModified()
            End Set
        End Property

        Public Property PublishRemarkTags As Boolean
            Get
                Return _publishRemarkTags
            End Get
            Set(value As Boolean)
                _publishRemarkTags = value
                MarkAsModified()
            End Set
        End Property

        Public Property LastUpdate As String
            Get
                Return _lastUpdate
            End Get
            Friend Set(value As String)
                _lastUpdate = value
            End Set
        End Property
        '***********************************************************************************************************************

        Protected Sub SetDefaultValues()
            _publishingDate = Nothing
            _publishedBy = String.Empty
            _pendingPublication = True
            _publishRemarkTags = False
            _clientSession = 0
            _expiredRemarkPublicationOffset = Constants.DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET
        End Sub

        ''' <summary>
        ''' Used for brand new endpoints; it gives them a Default output format with
        ''' EncryptionOption.None, so OutputFormat is set before the subclass fills in the rest.
        ''' </summary>
        Protected Sub New(id As Guid)
            _id = id
            _outputFormat = New OutputFormatDefault(EncryptionOption.None)
        End Sub

        ''' <summary>
        ''' Restores an endpoint from stored values in one step; the fields are assigned directly,
        ''' so no MarkAsModified fires, and MarkAsLoaded runs last.
        ''' </summary>
        Protected Sub New(id As Guid,
                           publishingDate As DateTime?,
                           pendingPublication As Boolean,
                           clientSession As Integer,
                           outputFormat As OutputFormat,
                           prePublishScript As String,
                           postPublishScript As String,
                           expiredRemarkPublicationOffset As Integer,
                           publishedBy As String,
                           publishRemarkTags As Boolean,
                           lastUpdate As String)

            _id = id
            _publishingDate = publishingDate
            _pendingPublication = pendingPublication
            _clientSession = clientSession
            _outputFormat = outputFormat
            _prePublishScript = prePublishScript
            _postPublishScript = postPublishScript
            _expiredRemarkPublicationOffset = expiredRemarkPublicationOffset
            _publishedBy = publishedBy
            _publishRemarkTags = publishRemarkTags
            _lastUpdate = lastUpdate

            MarkAsLoaded()
        End Sub

        ''' <summary>
        ''' Checks the fields in order and stops at the first difference. The &lt;&gt; operator on
        ''' strings treats Nothing and an empty string as equal, but the LastUpdate check uses
        ''' String.Equals, which does not, so Nothing against an empty LastUpdate returns False.
        ''' Nullable.Equals treats two missing dates as equal and a missing date against a set one
        ''' as different.
        ''' </summary>
        Public Overridable Function Equals(endpoint As PublishEndpoint) As Boolean
            If endpoint.PrePublishScript <> PrePublishScript Then
                Return False
            ElseIf endpoint.PostPublishScript <> PostPublishScript Then
                Return False
            ElseIf Not endpoint.OutputFormat.Equals(OutputFormat) Then
                Return False
            ElseIf Not endpoint.ExpiredRemarkPublicationOffset.Equals(ExpiredRemarkPublicationOffset) Then
                Return False
            ElseIf endpoint.PublishRemarkTags <> PublishRemarkTags Then
                Return False
            ElseIf endpoint.PendingPublication <> PendingPublication Then
                Return False
            ElseIf Not Nullable.Equals(endpoint.PublishingDate, PublishingDate) Then
                Return False
            ElseIf endpoint.PublishedBy <> PublishedBy Then
                Return False
            ElseIf endpoint.ClientSession <> ClientSession Then
                Return False
            ElseIf Not String.Equals(endpoint.LastUpdate, LastUpdate) Then
                Return False
            Else
                Return True
            End If
        End Function

    End Class

End Namespace
