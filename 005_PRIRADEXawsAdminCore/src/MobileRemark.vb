' Models a remark for mobile clients. A remark either belongs to a MobileRemarkGroup or, when the
' group is Nothing, acts as a template. Every tracked setter and every child-collection Modified
' handler records the changed RemarkProperty in _modifiedProperties and calls MarkAsModified, and
' most also call SetPublicationNeed. Instances come from CreateRemark, the Friend loading
' constructor, Copy, Clone or Convert. The store methods pass the remark to an IDataProvider and
' then reset tracking. Status moves to Published in MarkAsPublished and then to Unmodified in
' MarkAsPushed, and Impacts computes the reading-confirmation data from the timing fields.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Security.Licence
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' ITimedRemark lets time-shifting code move StartTime, EndTime and a date-based resolve start
''' together. IReadingConfirmationRemark exposes publication, expiration and impact data to the
''' reading-confirmation logic.
''' </summary>
Public Class MobileRemark
    Inherits RemarkBase
    Implements IDisposable
    Implements ITimedRemark
    Implements IReadingConfirmationRemark

#Region "PrivateMembers"
    ''' <summary>
    ''' Holds the enabled value that was stored. Edit replaces it with _enabled when the remark
    ''' becomes Modified. ImpactsPublication ignores remarks that are disabled now and were disabled
    ''' in this baseline.
    ''' </summary>
    Private _enabledOriginal As Boolean
    ''' <summary>
    ''' Follows every change made through the Enabled setter and starts from the loaded value.
    ''' </summary>
    Private _enabledUserChoice As Boolean
    ''' <summary>
    ''' Nothing for templates. UpdateImpact and CleanUpMismatchedRestrictions read its ID, so they
    ''' need a remark with a group.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private _enabled As Boolean
    Private _includeInWebOutput As Boolean
    Private ReadOnly _statusUpdates As MobileStatusUpdateCollection
    Private _resolveMessage As MobileResolveMessage
    Private _timeSpecification As TimeSpecification
    Private _startTime As Date
    Private _showStartTime As Boolean
    ''' <summary>
    ''' End time captured by the loading constructor. It stays Nothing for remarks built by the
    ''' private constructor, and ImpactsPublication treats Nothing the same as a previous end time
    ''' that has already passed.
    ''' </summary>
    Private _endTimePrevious As Date?
    Private _endTime As Date
    Private _showEndTime As Boolean
    Private ReadOnly _categories As CategoryReferenceCollection
    Private ReadOnly _registrationOptions As RegistrationOptionReferenceCollection
    ''' <summary>
    ''' Protected, so derived types can read and write it directly without going through the
    ''' setter's change tracking.
    ''' </summary>
    Protected _requiredConfirmation As ConfirmationType
    ''' <summary>
    ''' Nothing until the first publication, and IsRemarkPublishedOnce tests exactly this.
    ''' </summary>
    Private _lastPublicationDate As DateTime?
    Private _externalId As String
    Private _origin As String
    Private ReadOnly _tags As TagsCollection
    Private _contentType As RemarkContentType
    Private _impact As RemarkImpact
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property Id As Guid Implements IReadingConfirmationRemark.Id
        Get
            ' The override returns the base value unchanged and binds it to
            ' IReadingConfirmationRemark.Id.
            Return MyBase.Id
        End Get
    End Property
    ''' <summary>
    ''' Mobile remark group.
    ''' </summary>
    ''' <returns>Mobile remark group.</returns>
    Public ReadOnly Property RemarkGroup As MobileRemarkGroup
        Get
            ' Nothing when the remark is a template.
            Return _remarkGroup
        End Get
    End Property
    ''' <summary>
    ''' Enabled.
    ''' <para/> Only enabled remarks can be included in outputs.
    ''' </summary>
    ''' <returns>Boolean.</returns>
    Public Property Enabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            ' An equal value leaves the method early, so assigning the current value records
            ' nothing and requests no publication. The same guard opens every tracked setter in
            ' this class.
            If value <> _enabled Then
                If Not value Then
                    _enabled = False
                    _enabledUserChoice = False
                Else
                    _enabled = True
                    _enabledUserChoice = True
                End If
                ' Recording the property is what makes Edit call the provider, because Edit skips
                ' the write when _modifiedProperties is empty.
                _modifiedProperties.Add(RemarkProperty.Enabled)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Indicates whether the remark will be included in the web site output for the mobile devices.
    ''' </summary>
    ''' <returns>Boolean.</returns>
    Public Property IncludeInWebOutput As Boolean
        Get
            Return _includeInWebOutput
        End Get
        Set(value As Boolean)
            ' Switching web output on or off changes what is published, so it raises a publication
            ' need as well as being saved.
            If value <> _includeInWebOutput Then
                _includeInWebOutput = value
                _modifiedProperties.Add(RemarkProperty.IncludeInWebOutput)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Status updates collection.
    ''' </summary>
    ''' <returns>Collection of status updates.</returns>
    Public ReadOnly Property StatusUpdates As MobileStatusUpdateCollection
        Get
            Return _statusUpdates
        End Get
    End Property
    ''' <summary>
    ''' Resolve message.
    ''' </summary>
    ''' <value>Resolve message.</value>
    ''' <returns>Resolve message.</returns>
    Public Property ResolveMessage As MobileResolveMessage
        Get
            Return _resolveMessage
        End Get
        Set(value As MobileResolveMessage)
            ' The two-argument Equals here is the shared Object.Equals. It treats two Nothing
            ' values as equal and one Nothing as different, and otherwise uses the resolve
            ' message's own Equals.
            If Not Equals(_resolveMessage, value) Then
                _resolveMessage = value
                _modifiedProperties.Add(RemarkProperty.ResolveMessage)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Time specification.
    ''' </summary>
    ''' <value>Time specification.</value>
    ''' <returns>Time specification.</returns>
    Public Property TimeSpecification As TimeSpecification Implements ITimedRemark.TimeSpecification
        Get
            Return _timeSpecification
        End Get
        Set(value As TimeSpecification)
            ' Changing the time specification alters how the remark is timed in outputs, so it is
            ' flagged for publication.
            If value <> _timeSpecification Then
                _timeSpecification = value
                _modifiedProperties.Add(RemarkProperty.TimeSpecification)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Remark start time.
    ''' </summary>
    ''' <value>Date and time.</value>
    ''' <returns>Date and time.</returns>
    Public Property StartTime As Date Implements ITimedRemark.StartTime
        Get
            ' The loading constructor stores times untouched, so the getter strips seconds again.
            ' Only whole seconds are removed and milliseconds survive: a stored 10:15:42.250 reads
            ' as 10:15:00.250.
            Return _startTime.Subtract(New TimeSpan(0, 0, _startTime.Second))
        End Get
        Set(value As Date)
            ' The incoming value is compared before truncation. Setting 10:15:30 over a stored
            ' 10:15:00 therefore counts as a change, records StartTime and stores 10:15:00 again.
            If value <> _startTime Then
                _startTime = value.Subtract(New TimeSpan(0, 0, value.Second))
                _modifiedProperties.Add(RemarkProperty.StartTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Indicates if start time may be shown to users.
    ''' </summary>
    ''' <value>Boolean value.</value>
    ''' <returns>Boolean value.</returns>
    Public Property ShowStartTime As Boolean
        Get
            Return _showStartTime
        End Get
        Set(value As Boolean)
            If value <> _showStartTime Then
                _showStartTime = value
                _modifiedProperties.Add(RemarkProperty.ShowStartTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Remark end time.
    ''' </summary>
    ''' <value>Date and time.</value>
    ''' <returns>Date and time.</returns>
    Public Property EndTime As Date Implements ITimedRemark.EndTime
        Get
            ' Same truncation as StartTime. CurrentEndTime, ExpirationTime and IsActive all work
            ' with this seconds-free value.
            Return _endTime.Subtract(New TimeSpan(0, 0, _endTime.Second))
        End Get
        Set(value As Date)
            ' As with StartTime, the comparison uses the untruncated value, so a value that
            ' differs only in seconds still records EndTime.
            If value <> _endTime Then
                _endTime = value.Subtract(New TimeSpan(0, 0, value.Second))
                _modifiedProperties.Add(RemarkProperty.EndTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Indicates if end time may be shown to users.
    ''' </summary>
    ''' <value>Boolean value.</value>
    ''' <returns>Boolean value.</returns>
    Public Property ShowEndTime As Boolean
        Get
            Return _showEndTime
        End Get
        Set(value As Boolean)
            ' Whether the end time is shown to users is part of the published content, so this is
            ' flagged for publication.
            If value <> _showEndTime Then
                _showEndTime = value
                _modifiedProperties.Add(RemarkProperty.ShowEndTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Categories.
    ''' </summary>
    ''' <returns>Collection of category references.</returns>
    Public ReadOnly Property Categories As CategoryReferenceCollection
        Get
            Return _categories
        End Get
    End Property
    ''' <summary>
    ''' Registration options.
    ''' </summary>
    ''' <returns>Collection of registration option references.</returns>
    Public ReadOnly Property RegistrationOptions As RegistrationOptionReferenceCollection
        Get
            Return _registrationOptions
        End Get
    End Property
    ''' <summary>
    ''' Confirmation of reading is requested.
    ''' </summary>
    ''' <returns>Confirmation type.</returns>
    Public Property RequiredConfirmation As ConfirmationType Implements IReadingConfirmationRemark.RequiredConfirmation
        Get
            Return _requiredConfirmation
        End Get
        Set(value As ConfirmationType)
            ' A new confirmation requirement changes what clients are asked to do, so it is saved
            ' and flagged for publication.
            If value <> _requiredConfirmation Then
                _requiredConfirmation = value
                _modifiedProperties.Add(RemarkProperty.RequiredConfirmation)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date of the last publication.
    ''' </summary>
    ''' <returns>Date if published, Nothing otherwise.</returns>
    Public Property LastPublicationDate As DateTime?
        Get
            Return _lastPublicationDate
        End Get
        Set(value As DateTime?)
            ' Publication date changes are saved but never set a publication need, so storing a
            ' publication date does not by itself trigger another publication.
            If Not Equals(_lastPublicationDate, value) Then
                _lastPublicationDate = value
                _modifiedProperties.Add(RemarkProperty.LastPublicationDate)
                MarkAsModified()
            End If
        End Set
    End Property
    ''' <summary>
    ''' External key.
    ''' </summary>
    ''' <value>Text.</value>
    ''' <returns>Text.</returns>
    Public Property ExternalId As String
        Get
            Return _externalId
        End Get
        Set(value As String)
            ' String.Equals treats two Nothing values as equal, but Nothing and an empty string
            ' differ, so switching between them is recorded.
            If Not String.Equals(value, _externalId) Then
                _externalId = value
                _modifiedProperties.Add(RemarkProperty.ExternalId)
                MarkAsModified()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Origin of the remark.
    ''' </summary>
    ''' <value>Text.</value>
    ''' <returns>Text.</returns>
    Public Property Origin As String
        Get
            Return _origin
        End Get
        Set(value As String)
            ' Like ExternalId, Origin is saved when it changes but never asks for publication.
            If Not String.Equals(value, _origin) Then
                _origin = value
                _modifiedProperties.Add(RemarkProperty.Origin)
                MarkAsModified()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Collection of tags.
    ''' </summary>
    ''' <returns>Collection of tags.</returns>
    Public ReadOnly Property Tags As TagsCollection
        Get
            Return _tags
        End Get
    End Property
    Public Property ContentType As RemarkContentType
        Get
            Return _contentType
        End Get
        Set(value As RemarkContentType)
            ' Content type follows the full pattern: the change is recorded, marked modified and
            ' flagged for publication.
            If value <> _contentType Then
                _contentType = value
                _modifiedProperties.Add(RemarkProperty.ContentType)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Indicates whether the remark has been published once at least.
    ''' </summary>
    ''' <returns>True when the remark has been published once, False otherwise.</returns>
    Public Overrides ReadOnly Property IsRemarkPublishedOnce As Boolean Implements IReadingConfirmationRemark.IsRemarkPublishedOnce
        Get
            ' Any publication date counts as published. Copy clears the date, so copies start
            ' unpublished, while clones keep it.
            Return LastPublicationDate IsNot Nothing
        End Get
    End Property
    Public ReadOnly Property Licence As Security.Licence Implements IReadingConfirmationRemark.Licence
        Get
            ' Read on every access, with no caching, from the licence of the mobile clients
            ' product type.
            Return Security.Licence.GetLicence(Security.Licence.ProductType.MobileClients)
        End Get
    End Property
    ''' <summary>
    ''' End time when remark will not be displayed anymore because of the display duration and the optional synchronized time.
    ''' </summary>
    ''' <returns>Expiration time.</returns>
    Public ReadOnly Property ExpirationTime As Date
        Get
            ' Example: EndTime 12:00 with no resolve message gives 12:00. A resolve message with
            ' DisplayDuration 30 and a specific start of 11:00 gives a CurrentEndTime of 11:00 and
            ' an expiration of 11:30.
            Dim actualEndTime = Me.CurrentEndTime
            ' A missing resolve message adds 0 minutes, through the null-conditional access and
            ' the If fallback.
            Return actualEndTime.AddMinutes(If(Me.ResolveMessage?.DisplayDuration, 0))
        End Get
    End Property
    ''' <summary>
    ''' Current end time.
    ''' </summary>
    ''' <returns>Current end time.</returns>
    Public ReadOnly Property CurrentEndTime As Date
        Get
            ' A resolve message whose start type is SpecificDate replaces EndTime with that date.
            ' Any other start type, or no resolve message, keeps EndTime.
            Return If(ResolveMessage Is Nothing OrElse ResolveMessage.StartTime.Type <> ResolveMessageTime.TimeType.SpecificDate, EndTime, ResolveMessage.StartTime.Value)
        End Get
    End Property
    ''' <summary>
    ''' Impact of the remark.
    ''' </summary>
    ''' <returns>Impact.</returns>
    Public ReadOnly Property Impact As RemarkImpact Implements IReadingConfirmationRemark.Impact
        Get
            ' Set by the loading constructor and replaced only through UpdateImpact.
            Return _impact
        End Get
    End Property
    ''' <summary>
    ''' State of the reading confirmation.
    ''' </summary>
    ''' <returns>Reading confirmation count state.</returns>
    Public ReadOnly Property ReadingConfirmationState As ReadingConfirmationCountState Implements IReadingConfirmationRemark.ReadingConfirmationState
        Get
            ' Evaluated against the current clock on every read. GetReadingConfirmationCountState
            ' passes the same inputs with a time chosen by the caller. Whether an impact exists is
            ' passed as its own flag, next to its last service check.
            Return Impacts.GetReadingConfirmationCountState(Date.Now,
                                                            _requiredConfirmation,
                                                            IsRemarkPublishedOnce,
                                                            Me.ExpirationTime,
                                                            Me.Impact?.LastServiceCheck,
                                                            Me.Impact IsNot Nothing)
        End Get
    End Property
    ''' <summary>
    ''' Indicates whether the current remark is a template.
    ''' </summary>
    ''' <returns>True if the current remark is a template, false otherwise.</returns>
    Public ReadOnly Property IsTemplate As Boolean
        Get
            ' Templates are exactly the remarks without a group.
            Return _remarkGroup Is Nothing
        End Get
    End Property
#Region "Constructor"
    ''' <summary>
    ''' Private constructor.
    ''' </summary>
    ''' <param name="id">Remark identifier.</param>
    ''' <param name="remarkGroup">Mobile remark group.</param>
    Private Sub New(id As Guid, remarkGroup As MobileRemarkGroup)
        ' Used by CreateRemark and Copy. Fields keep their type defaults until the caller fills
        ' them. Handlers are attached to the empty collections at once, so any Modified event the
        ' collections raise from now on reaches the change handlers.
        MyBase.New(id)
        _remarkGroup = remarkGroup
        _type = RemarkType.GeneralMobile
        _statusUpdates = New MobileStatusUpdateCollection
        AddHandler _statusUpdates.Modified, AddressOf StatusUpdateChanged
        _categories = New CategoryReferenceCollection
        AddHandler _categories.Modified, AddressOf CategoriesChanged
        _registrationOptions = New RegistrationOptionReferenceCollection
        AddHandler _registrationOptions.Modified, AddressOf RegistrationOptionsChanged
        _tags = New TagsCollection
        AddHandler _tags.Modified, AddressOf TagsChanged
        ' A remark built here starts in the New persistence state, ready for Add to store it.
        MarkAsNew()
    End Sub
    ''' <summary>
    ''' Internal constructor.
    ''' </summary>
    ''' <param name="id">Remark identifier.</param>
    ''' <param name="remarkGroup">Mobile remark group.</param>
    ''' <param name="creationDate">Creation date.</param>
    ''' <param name="modificationDate">Modification date.</param>
    ''' <param name="archivingDate">Archiving date.</param>
    ''' <param name="removalDate">Removal date.</param>
    ''' <param name="createdBy">Creator.</param>
    ''' <param name="modifiedBy">Modifier.</param>
    ''' <param name="archivedBy">Archiver.</param>
    ''' <param name="removedBy">Remover.</param>
    ''' <param name="status">Remark status.</param>
    ''' <param name="enabled">Enabled.</param>
    ''' <param name="type">Remark type.</param>
    ''' <param name="includeInWebOutput">Indicates whether the remark must be included in the web site.</param>
    ''' <param name="timeSpecification">Time specification.</param>
    ''' <param name="startTime">Start time.</param>
    ''' <param name="endTime">End time.</param>
    ''' <param name="reason">Reason.</param>
    ''' <param name="message">Message.</param>
    ''' <param name="statusUpdates">Collection of the status updates.</param>
    ''' <param name="showStartTime">Show start time.</param>
    ''' <param name="showEndTime">Show end time.</param>
    ''' <param name="notice">Notice.</param>
    ''' <param name="resolveMessage">Resolve message.</param>
    ''' <param name="requiredConfirmation">Ask for confirmation.</param>
    ''' <param name="impact">Impact.</param>
    ''' <param name="lastPublicationDate">Date of last publication.</param>
    ''' <param name="categories">Category references.</param>
    ''' <param name="registrationOptions">Registration option references.</param>
    ''' <param name="externalId">External id.</param>
    ''' <param name="origin">Origin of the remark.</param>
    ''' <param name="tags">Tags.</param>
    ''' <param name="contentType">Content type.</param>
    ''' <param name="lastUpdate">Last update time.</param>
    Friend Sub New(id As Guid, remarkGroup As MobileRemarkGroup, creationDate As Date?, modificationDate As Date, archivingDate As Date?,
                  removalDate As Date?, createdBy As String, modifiedBy As String, archivedBy As String, removedBy As String, status As RemarkStatus, enabled As Boolean, type As RemarkType, includeInWebOutput As Boolean,
                  timeSpecification As TimeSpecification, startTime As Date, endTime As Date, reason As MultilingualString, message As MultilingualString, statusUpdates As IEnumerable(Of MobileStatusUpdate), showStartTime As Boolean, showEndTime As Boolean,
                  notice As String, resolveMessage As MobileResolveMessage, requiredConfirmation As ConfirmationType, impact As RemarkImpact, lastPublicationDate As DateTime?, categories As IEnumerable(Of CategoryReference),
                  registrationOptions As IEnumerable(Of RegistrationOptionReference), externalId As String, origin As String, tags As HashSet(Of Tag), contentType As RemarkContentType, lastUpdate As String)
        ' Status, type, notice, texts and audit data go to RemarkBase. This constructor sets only
        ' the mobile-specific fields.
        MyBase.New(id, creationDate, modificationDate, archivingDate, removalDate, createdBy, modifiedBy, archivedBy, removedBy, status, type, notice, reason, message, lastUpdate)
        _remarkGroup = remarkGroup
        ' All three enabled flags start equal to the stored value.
        _enabledOriginal = enabled
        _enabledUserChoice = enabled
        _enabled = enabled
        _includeInWebOutput = includeInWebOutput
        _startTime = startTime
        _endTime = endTime
        ' Keeps the end time that was stored, so ImpactsPublication can tell whether a remark that
        ' has now expired was still live before this edit.
        _endTimePrevious = endTime
        _timeSpecification = timeSpecification
        _showStartTime = showStartTime
        _showEndTime = showEndTime
        _resolveMessage = resolveMessage
        _requiredConfirmation = requiredConfirmation
        _impact = impact
        _lastPublicationDate = lastPublicationDate
        _externalId = externalId
        _origin = origin
        _contentType = contentType
        _statusUpdates = New MobileStatusUpdateCollection
        ' Loaded items are added with ObjectSource.Loaded before the Modified handlers are
        ' attached. Loading therefore never records a property change or a publication need.
        ' Attaching a handler earlier would mark every loaded remark as modified.
        For Each statusUpdate In statusUpdates
            _statusUpdates.Add(statusUpdate, ObjectSource.Loaded)
        Next
        AddHandler _statusUpdates.Modified, AddressOf StatusUpdateChanged
        _categories = New CategoryReferenceCollection
        For Each category In categories
            _categories.Add(category, ObjectSource.Loaded)
        Next
        AddHandler _categories.Modified, AddressOf CategoriesChanged
        _registrationOptions = New RegistrationOptionReferenceCollection
        For Each registrationOption In registrationOptions
            _registrationOptions.Add(registrationOption, ObjectSource.Loaded)
        Next
        AddHandler _registrationOptions.Modified, AddressOf RegistrationOptionsChanged
        _tags = New TagsCollection
        For Each tag In tags
            _tags.Add(tag, ObjectSource.Loaded)
        Next
        AddHandler _tags.Modified, AddressOf TagsChanged
        ' Everything just read matches the store, so the remark leaves construction in the Loaded
        ' state rather than New.
        MarkAsLoaded()
    End Sub
#End Region
    ''' <summary>
    ''' Sets default values.
    ''' </summary>
    Private Sub SetDefaultValues()
        ' Called only by CreateRemark, after the private constructor. The defaults are written to
        ' fields directly, so nothing is recorded in _modifiedProperties.
        _enabled = True
        _type = RemarkType.GeneralMobile
        _showStartTime = True
        _showEndTime = True
        ' New remarks take the group's confirmation requirement.
        _requiredConfirmation = _remarkGroup?.RequiredConfirmation
        _contentType = RemarkContentType.Default
        ' Reason and message start as empty multilingual strings instead of Nothing, so later code
        ' that reads their Default or Localizations finds objects.
        SetReason(New MultilingualString)
        SetMessage(New MultilingualString)
        ' Confirms the New state after the defaults are applied.
        MarkAsNew()
    End Sub
    ''' <summary>
    ''' Handler for the modified event of the status updates.
    ''' </summary>
    ''' <param name="sender">Events source.</param>
    Private Sub StatusUpdateChanged(sender As IPersistenceStatus)
        ' Any status update change, including an edit to an existing update, raises a publication
        ' need. Category and registration option changes raise one only when items are added or
        ' removed.
        _modifiedProperties.Add(RemarkProperty.StatusUpdate)
        MarkAsModified()
        SetPublicationNeed()
    End Sub
    ''' <summary>
    ''' Handler for the modified event of the category references.
    ''' </summary>
    ''' <param name="sender">Events source.</param>
    Private Sub CategoriesChanged(sender As IPersistenceStatus)
        ' Category changes are always saved, while the need to publish depends on the collection's
        ' pending added and removed items.
        _modifiedProperties.Add(RemarkProperty.Categories)
        MarkAsModified()
        ' the publication is only needed when a reference is added or removed, not when it is modified.
        If _categories.AddedItems.Any OrElse _categories.RemovedItems.Any Then
            SetPublicationNeed()
        End If
    End Sub
    ''' <summary>
    ''' Handler for the modified event of the registration option references.
    ''' </summary>
    ''' <param name="sender">Events source.</param>
    Private Sub RegistrationOptionsChanged(sender As IPersistenceStatus)
        ' Same rule as for categories: every change is saved, but only additions and removals ask
        ' for publication.
        _modifiedProperties.Add(RemarkProperty.RegistrationOptions)
        MarkAsModified()
        ' the publication is only needed when a reference is added or removed, not when it is modified.
        If _registrationOptions.AddedItems.Any OrElse _registrationOptions.RemovedItems.Any Then
            SetPublicationNeed()
        End If
    End Sub
    ''' <summary>
    ''' Handler for the modified event of the tags.
    ''' </summary>
    ''' <param name="sender">Events source.</param>
    Private Sub TagsChanged(sender As IPersistenceStatus)
        ' Tag changes are saved but never request publication.
        _modifiedProperties.Add(RemarkProperty.Tags)
        MarkAsModified()
    End Sub
    ''' <summary>
    ''' Copy or clone.
    ''' </summary>
    ''' <param name="remarkGroup">Remark group.</param>
    ''' <param name="isClone">True if clone, False if copy.</param>
    ''' <param name="remarkPropertiesToSkip">Remark property collection for non-copyable values when copying.</param>
    ''' <returns>Copy or clone.</returns>
    Private Function Copy(remarkGroup As MobileRemarkGroup, isClone As Boolean, remarkPropertiesToSkip As RemarkPropertyCollection) As MobileRemark
        ' A Nothing group means the copy keeps the current group. Copy() and Clone both end up in
        ' the source's group, while Copy(group) can move the copy elsewhere.
        If remarkGroup Is Nothing Then
            remarkGroup = Me.RemarkGroup
        End If
        ' A clone reuses the Id and a copy gets a fresh Guid. The initializer runs the tracked
        ' setters on a remark whose fields are still at their type defaults, so every value that
        ' differs from its default is recorded in the copy's _modifiedProperties.
        Dim copyObject As New MobileRemark(If(isClone, Id, Guid.NewGuid), remarkGroup) With {
            .Enabled = Enabled,
            .Type = Type,
            .TimeSpecification = TimeSpecification,
            .StartTime = StartTime,
            .EndTime = EndTime,
            .ShowStartTime = ShowStartTime,
            .ShowEndTime = ShowEndTime,
            .Notice = Notice
        }
        ' A clone keeps this remark's requirement. A copy takes the target group's requirement and
        ' falls back to its own only when neither a target group nor a current group exists.
        copyObject.RequiredConfirmation = If(isClone OrElse remarkGroup Is Nothing, RequiredConfirmation, remarkGroup.RequiredConfirmation)
        copyObject.IncludeInWebOutput = IncludeInWebOutput
        ' A property listed in remarkPropertiesToSkip becomes Nothing. Clone passes NoProperties,
        ' and Copy defaults to DefaultNotCopyProperties.
        copyObject.ExternalId = If(remarkPropertiesToSkip.Contains(RemarkProperty.ExternalId), Nothing, ExternalId)
        copyObject.Origin = If(remarkPropertiesToSkip.Contains(RemarkProperty.Origin), Nothing, Origin)
        copyObject.ContentType = ContentType
        ' Clones keep LastUpdate, the publication date and the modification date. Copies drop the
        ' first two and are stamped as modified now, so a copy reads as never published.
        copyObject.LastUpdate = If(isClone, LastUpdate, Nothing)
        copyObject.LastPublicationDate = If(isClone, LastPublicationDate, Nothing)
        copyObject.ModificationDate = If(isClone, ModificationDate, Date.Now)
        With copyObject
            ' Reason and message are set through SetReason and SetMessage from clones of the
            ' source texts, not by assigning the source objects.
            .SetReason(DirectCast(Reason.Clone(), MultilingualString))
            .SetMessage(DirectCast(Message.Clone(), MultilingualString))
            If ResolveMessage IsNot Nothing Then
                ' Whether the resolve message is cloned or copied follows isClone, and status
                ' updates below follow the same rule.
                .ResolveMessage = DirectCast(If(isClone, ResolveMessage.Clone(), ResolveMessage.Copy()), MobileResolveMessage)
            End If
            For Each statusUpdate In StatusUpdates.Values
                If isClone Then
                    ' Children are added with ObjectSource.Loaded, the same flag the loading
                    ' constructor uses.
                    .StatusUpdates.Add(DirectCast(statusUpdate.Clone, MobileStatusUpdate), ObjectSource.Loaded)
                Else
                    .StatusUpdates.Add(statusUpdate.Copy(), ObjectSource.Loaded)
                End If
            Next
            For Each reference In Categories.Values
                ' Category and registration option references are copied in both modes. Only
                ' status updates and the resolve message differ between clone and copy.
                .Categories.Add(reference.Copy(), ObjectSource.Loaded)
            Next
            For Each reference In RegistrationOptions.Values
                .RegistrationOptions.Add(reference.Copy(), ObjectSource.Loaded)
            Next
            ' OfType(Of Tag) keeps only values that are Tag instances.
            For Each tag In Tags.Values.OfType(Of Tag)
                .Tags.Add(tag.Copy, ObjectSource.Loaded)
            Next
        End With
        Return copyObject
    End Function
    ''' <summary>
    ''' Creates a new remark.
    ''' </summary>
    ''' <param name="id">Identifier.</param>
    ''' <param name="remarkGroup">Remark group.</param>
    ''' <returns>New MobileRemark item.</returns>
    Public Shared Function CreateRemark(id As Guid, remarkGroup As MobileRemarkGroup) As MobileRemark
        ' SetDefaultValues reads _remarkGroup, so it must run after the constructor has set the
        ' group.
        Dim remark As New MobileRemark(id, remarkGroup)
        remark.SetDefaultValues()
        Return remark
    End Function
    ''' <summary>
    ''' Creates a clone of the remark which is an exact duplicate (of the remark).
    ''' </summary>
    ''' <returns>Copy of the current remark.</returns>
    Public Function Clone() As MobileRemark
        ' Same Id, same group and the same publication data, with no property skipped.
        Return Copy(Me.RemarkGroup, True, RemarkPropertyCollection.NoProperties)
    End Function
    ''' <summary>
    ''' Creates a copy of the remark which can be different (from the remark), but keep the same remark group.
    ''' </summary>
    ''' <returns>Copy of the current remark.</returns>
    Public Function Copy() As MobileRemark
        Return Copy(Nothing, False, RemarkPropertyCollection.DefaultNotCopyProperties)
    End Function
    ''' <summary>
    ''' Creates a copy of the remark which can be different (from the remark group) and have a new unique identifier.
    ''' </summary>
    ''' <param name="remarkGroup">Remark group.</param>
    ''' <param name="remarkPropertiesToSkip">Remark property collection for non-copyable values when copying.</param>
    ''' <returns>MobileRemark item.</returns>
    Public Function Copy(remarkGroup As MobileRemarkGroup, Optional remarkPropertiesToSkip As RemarkPropertyCollection = Nothing) As MobileRemark
        If remarkPropertiesToSkip Is Nothing Then
            ' Nothing here means the default skip set, not an empty one.
            remarkPropertiesToSkip = RemarkPropertyCollection.DefaultNotCopyProperties
        End If
        Return Copy(remarkGroup, False, remarkPropertiesToSkip)
    End Function
    ''' <summary>
    ''' Converts a WebRemark to a MobileRemark.
    ''' </summary>
    ''' <param name="remark">WebRemark to convert.</param>
    ''' <param name="mobileRemarkGroup">Remark group.</param>
    ''' <returns>Converted mobile remark.</returns>
    Public Shared Function Convert(remark As Remark, mobileRemarkGroup As MobileRemarkGroup) As MobileRemark
        ' Starting from CreateRemark gives a new Id, the defaults and the New state. Each setter
        ' below then records its change against those defaults.
        Dim r As MobileRemark = CreateRemark(Guid.NewGuid, mobileRemarkGroup)
        r.Enabled = remark.Enabled
        r.TimeSpecification = remark.TimeSpecification
        r.StartTime = remark.StartTime
        r.EndTime = remark.EndTime
        r.ShowStartTime = remark.ShowStartTime
        r.ShowEndTime = remark.ShowEndTime
        r.Notice = remark.Notice
        ' The source remark's confirmation setting is not read. The target group decides, or None
        ' applies when there is no group.
        r.RequiredConfirmation = If(mobileRemarkGroup Is Nothing, ConfirmationType.None, mobileRemarkGroup.RequiredConfirmation)
        r.IncludeInWebOutput = remark.IncludeInWebOutput
        r.ContentType = remark.ContentType
        r.SetReason(DirectCast(remark.Reason.Clone, MultilingualString))
        r.SetMessage(DirectCast(remark.Message.Clone, MultilingualString))
        If remark.ResolveMessage IsNot Nothing Then
            Dim clonedResolveMessage = DirectCast(remark.ResolveMessage.Clone, ResolveMessage)
            ' The source resolve message is cloned first, and its duration, content, start time
            ' and content type are passed into a new MobileResolveMessage.
            r.ResolveMessage = New MobileResolveMessage(clonedResolveMessage.DisplayDuration, clonedResolveMessage.Content, clonedResolveMessage.StartTime, clonedResolveMessage.ContentType)
        End If
        If remark.StatusUpdates.Any Then
            ' Status updates are ordered by effective time, newest first. An offset update counts
            ' as the remark start plus its minutes (start 08:00 with offset 90 gives 09:30), and a
            ' date update uses its own date.
            For Each orderedStatusUpdate In remark.StatusUpdates.Select(Function(statusUpdate) statusUpdate.Value).OrderByDescending(
                                    Function(su)
                                        If su.Time.Type = StatusUpdateTime.TimeType.Offset Then
                                            Dim time As Integer = DirectCast(su.Time, StatusUpdateTimeOffset).Value
                                            Return remark.StartTime.AddMinutes(time)
                                        ElseIf su.Time.Type = StatusUpdateTime.TimeType.Date Then
                                            Return DirectCast(su.Time, StatusUpdateTimeDate).Value
                                        End If
                                    End Function)
                ' Only the message is carried over. Each mobile update gets a new Guid and the
                ' current time as its creation date, so the original timing is not kept.
                Dim s = DirectCast(orderedStatusUpdate.Clone, StatusUpdate)
                r.StatusUpdates.Add(New MobileStatusUpdate(Guid.NewGuid, DateTime.Now, s.Message))
            Next
        End If
        If remark.Tags.Any Then
            For Each tag In remark.Tags.Values.OfType(Of Tag)
                ' Tags go through the plain Add overload, without the ObjectSource.Loaded flag
                ' that Copy uses.
                r.Tags.Add(tag.Copy)
            Next
        End If
        Return r
    End Function
    ''' <summary>
    ''' Checks if the remark is valid for the publication.
    ''' </summary>
    ''' <param name="startTime">Start time.</param>
    ''' <param name="endTime">End time.</param>
    ''' <param name="reason">Reason.</param>
    ''' <param name="message">Message.</param>
    ''' <param name="shouldHaveStatusUpdates">Indicates whether the remark should have at least one status update.</param>
    ''' <param name="statusUpdates">Collection of the status updates.</param>
    ''' <param name="shouldHaveResolveMessage">Indicates whether the remark should have a resolve message.</param>
    ''' <param name="resolveMessageDisplayDuration">Resolve message display duration.</param>
    ''' <param name="resolveMessageStartTimeType">Resolve message start time type list.</param>
    ''' <param name="resolveMessageStartTime">Resolve message start time.</param>
    ''' <param name="shouldResolveMessageHaveMessage">Indicates whether the remark should have a resolve message message.</param>
    ''' <param name="resolveMessageMessage">Resolve message message.</param>
    ''' <param name="shouldHaveCategories">Indicates whether the remark should have at least one category reference.</param>
    ''' <param name="categories">Category reference collection.</param>
    ''' <param name="shouldHaveRegistrationOptions">Indicates whether the remark should have at least one registration option reference.</param>
    ''' <param name="registrationOptions">Registration option reference collection.</param>
    ''' <param name="isTemplate">Indicates whether the remark is a template.</param>
    ''' <returns>Validation error or Nothing if the remark is valid.</returns>
    Public Shared Function Validate(startTime As Date, endTime As Date, reason As MultilingualString, message As MultilingualString,
                                    shouldHaveStatusUpdates As Boolean, statusUpdates As List(Of MobileStatusUpdate),
                                    shouldHaveResolveMessage As Boolean, resolveMessageDisplayDuration As Integer, resolveMessageStartTimeType As ResolveMessageTime.TimeType?,
                                    resolveMessageStartTime As Date?, shouldResolveMessageHaveMessage As Boolean, resolveMessageMessage As MultilingualString,
                                    shouldHaveCategories As Boolean, categories As List(Of CategoryReference),
                                    shouldHaveRegistrationOptions As Boolean, registrationOptions As List(Of RegistrationOptionReference),
                                    Optional isTemplate As Boolean = False) As ValidationError(Of MobileRemarkValidationErrorType)
        ' Checks run in a fixed order and the first failure is returned. Example: start 10:00 and
        ' end 10:00 fails with StartTimeAndEndTimeEqual for a remark but passes for a template.
        If startTime > endTime Then
            Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.StartTimeAfterEndTime}
        End If
        If (Not isTemplate) AndAlso startTime = endTime Then
            Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.StartTimeAndEndTimeEqual}
        End If
        ' A template may leave the reason completely empty. It fails only when some localization
        ' has text while the default is blank, or when a default exists and some localization is
        ' blank.
        If isTemplate Then
            If String.IsNullOrWhiteSpace(reason.Default) AndAlso reason.Localizations.Values.Any(Function(currentLocalization) Not String.IsNullOrWhiteSpace(currentLocalization.Value)) Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ReasonMissingDefaultLocalization}
            End If
            If Not String.IsNullOrWhiteSpace(reason.Default) Then
                For Each localization In reason.Localizations.Values
                    If String.IsNullOrWhiteSpace(localization.Value) Then
                        Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                            .Error = MobileRemarkValidationErrorType.ReasonMissingLocalization,
                            .Item = localization,
                            .ItemType = localization.GetType}
                    End If
                Next
            End If
        Else
            ' A regular remark needs a default reason and no blank localization.
            If String.IsNullOrWhiteSpace(reason.Default) Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ReasonMissingDefaultLocalization}
            End If
            For Each localization In reason.Localizations.Values
                If String.IsNullOrWhiteSpace(localization.Value) Then
                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                        .Error = MobileRemarkValidationErrorType.ReasonMissingLocalization,
                        .Item = localization,
                        .ItemType = localization.GetType}
                End If
            Next
        End If
        ' Message rules mirror the reason rules. In addition, VariableParser must report every
        ' variable as valid, first in the default text and then in each non-blank localization.
        If isTemplate Then
            If String.IsNullOrWhiteSpace(message.Default) AndAlso message.Localizations.Values.Any(Function(currentLocalization) Not String.IsNullOrWhiteSpace(currentLocalization.Value)) Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.MessageMissingDefaultLocalization}
            End If
            If Not String.IsNullOrWhiteSpace(message.Default) Then
                If VariableParser.Parse(message.Default).Any(Function(result) Not result.IsValid) Then
                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                        .Error = MobileRemarkValidationErrorType.MessageLocalizationContainsInvalidVariable
                    }
                End If
            End If
            If Not String.IsNullOrWhiteSpace(message.Default) Then
                For Each localization In message.Localizations.Values
                    If String.IsNullOrWhiteSpace(localization.Value) Then
                        Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                            .Error = MobileRemarkValidationErrorType.MessageMissingLocalization,
                            .Item = localization,
                            .ItemType = localization.GetType}
                    Else
                        ' Parse message to check if it contains valid variables.
                        If VariableParser.Parse(localization.Value).Any(Function(result) Not result.IsValid) Then
                            Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                                .Error = MobileRemarkValidationErrorType.MessageLocalizationContainsInvalidVariable,
                                .Culture = localization.Culture
                            }
                        End If
                    End If
                Next
            End If
        Else
            If String.IsNullOrWhiteSpace(message.Default) Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.MessageMissingDefaultLocalization}
            End If
            ' The default message is parsed for variables before any localization is checked, so
            ' an invalid default is reported without a culture.
            Dim parseResult = VariableParser.Parse(message.Default)
            If parseResult.Any(Function(result) Not result.IsValid) Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                    .Error = MobileRemarkValidationErrorType.MessageLocalizationContainsInvalidVariable
                }
            End If
            For Each localization In message.Localizations.Values
                If String.IsNullOrWhiteSpace(localization.Value) Then
                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                        .Error = MobileRemarkValidationErrorType.MessageMissingLocalization,
                        .Item = localization,
                        .ItemType = localization.GetType}
                Else
                    ' Parse message to check if it contains valid variables.
                    If VariableParser.Parse(localization.Value).Any(Function(result) Not result.IsValid) Then
                        Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                            .Error = MobileRemarkValidationErrorType.MessageLocalizationContainsInvalidVariable,
                            .Culture = localization.Culture
                        }
                    End If
                End If
            Next
        End If
        ' Each status update needs a default message, a localization for every culture the reason
        ' offers, and no blank localization. Example: a reason in de and fr with an update in de
        ' only fails with StatusUpdateMessageMissingLocalization and Culture fr.
        If shouldHaveStatusUpdates Then
            If Not statusUpdates.Any Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.StatusUpdatesMissing}
            Else
                For Each statusUpdate In statusUpdates
                    If String.IsNullOrWhiteSpace(statusUpdate.Message.Default) Then
                        Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                            .Error = MobileRemarkValidationErrorType.StatusUpdateMessageMissingDefaultLocalization,
                            .Item = statusUpdate,
                            .ItemType = statusUpdate.GetType}
                    Else
                        ' Except yields the reason cultures that the update lacks. Extra cultures
                        ' on the update are not an error.
                        Dim missingStatusUpdateMessageLocalizations = reason.AvailableCultures.Except(statusUpdate.Message.AvailableCultures)
                        If missingStatusUpdateMessageLocalizations.Count > 0 Then
                            Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                                .Error = MobileRemarkValidationErrorType.StatusUpdateMessageMissingLocalization,
                                .Item = statusUpdate,
                                .ItemType = statusUpdate.GetType,
                                .Culture = missingStatusUpdateMessageLocalizations.First
                            }
                        Else
                            For Each localization In statusUpdate.Message.Localizations.Values
                                If String.IsNullOrWhiteSpace(localization.Value) Then
                                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                                        .Error = MobileRemarkValidationErrorType.StatusUpdateMessageMissingLocalization,
                                        .Item = statusUpdate,
                                        .ItemType = statusUpdate.GetType,
                                        .Culture = localization.Culture
                                    }
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        End If
        If shouldHaveResolveMessage Then
            ' A zero or negative display duration fails. ExpirationTime adds this value with
            ' AddMinutes.
            If resolveMessageDisplayDuration <= 0 Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ResolveMessageDisplayDurationInvalid}
            End If
            If resolveMessageStartTimeType Is Nothing Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ResolveMessageMissingStartTimeType}
            End If
            ' A specific-date start needs a date, and that date must not be after the remark end.
            ' A resolve start of 12:01 with an end of 12:00 fails.
            If resolveMessageStartTimeType = ResolveMessageTime.TimeType.SpecificDate AndAlso
                resolveMessageStartTime Is Nothing Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ResolveMessageMissingStartTime}
            End If
            If resolveMessageStartTimeType = ResolveMessageTime.TimeType.SpecificDate AndAlso
                resolveMessageStartTime.Value > endTime Then
                Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ResolveMessageStartTimeAfterRemarkEndTime}
            End If
            If shouldResolveMessageHaveMessage Then
                If String.IsNullOrWhiteSpace(resolveMessageMessage.Default) Then
                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ResolveMessageMessageMissingDefaultLocalization}
                End If
                If VariableParser.Parse(resolveMessageMessage.Default).Any(Function(result) Not result.IsValid) Then
                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.ResolveMessageLocalizationContainsInvalidVariable}
                End If
                ' Like status updates, the resolve text must cover every reason culture, and then
                ' each localization must pass the blank and variable checks.
                Dim missingMessageLocalizations = reason.AvailableCultures.Except(resolveMessageMessage.AvailableCultures)
                If missingMessageLocalizations.Count > 0 Then
                    Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                        .Error = MobileRemarkValidationErrorType.ResolveMessageMessageMissingLocalization,
                        .Culture = missingMessageLocalizations.First}
                End If
                For Each localization In resolveMessageMessage.Localizations.Values
                    If String.IsNullOrWhiteSpace(localization.Value) Then
                        Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                            .Error = MobileRemarkValidationErrorType.ResolveMessageMessageMissingLocalization,
                            .Culture = localization.Culture}
                    Else
                        If VariableParser.Parse(localization.Value).Any(Function(result) Not result.IsValid) Then
                            Return New ValidationError(Of MobileRemarkValidationErrorType) With {
                                .Error = MobileRemarkValidationErrorType.ResolveMessageLocalizationContainsInvalidVariable,
                                .Culture = localization.Culture}
                        End If
                    End If
                Next
            End If
        End If
        ' ElseIf reports at most one of the two reference errors, and categories are checked
        ' first.
        If shouldHaveCategories AndAlso Not categories.Any Then
            Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.CategoriesMissing}
        ElseIf shouldHaveRegistrationOptions AndAlso Not registrationOptions.Any Then
            Return New ValidationError(Of MobileRemarkValidationErrorType) With {.Error = MobileRemarkValidationErrorType.RegistrationOptionsMissing}
        End If
        Return Nothing
    End Function
    Public Sub ShiftStartTime(offset As TimeSpan) Implements ITimedRemark.ShiftStartTime
        ' Start, end and a date-based resolve start move by the same offset, so their spacing
        ' stays intact. Each setter truncates seconds, so a 30-second shift of 10:15 still stores
        ' 10:15 but records a change.
        StartTime = StartTime.Add(offset)
        EndTime = EndTime.Add(offset)
        If ResolveMessage IsNot Nothing AndAlso
            ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate Then
            ' The resolve start is changed in place on the existing object, so no ResolveMessage
            ' entry is recorded here.
            ResolveMessage.StartTime.Value = ResolveMessage.StartTime.Value.Add(offset)
        End If
    End Sub
    Friend Sub MarkAsPushed()
        ' Final step of the publication cycle: a Published remark becomes Unmodified and Loaded,
        ' and any other status is left alone.
        If Status = RemarkStatus.Published Then
            Status = RemarkStatus.Unmodified
            MarkAsLoaded()
        End If
    End Sub
    Public Function MatchesSearch(pattern As String) As Boolean
        ' Combines the base search with references, status updates, the resolve message, tags and
        ' content type. The negated tail is the De Morgan form of: the resolve content matches
        ' (the plain text of its XML default or any localization) or its content type name
        ' matches, or any tag content matches, or the remark's ContentType name contains the
        ' pattern.
        Return MyBase.MatchesSearch(pattern) OrElse
            Categories.Any(Function(kp) kp.Value.MatchesSearch(pattern)) OrElse
            RegistrationOptions.Any(Function(kp) kp.Value.MatchesSearch(pattern)) OrElse
            StatusUpdates.Any(Function(kp) kp.Value.MatchesSearch(pattern)) OrElse
            Not ((ResolveMessage Is Nothing OrElse
                ((ResolveMessage.Content Is Nothing OrElse
                  Not (TextConverter.XmlToPlainText(ResolveMessage.Content.Default, False).ContainsIgnoringCase(pattern) OrElse
                       ResolveMessage.Content.Localizations.Any(Function(kp) kp.Value.MatchesSearch(pattern)))) AndAlso
                 Not ResolveMessage.ContentType.ToString.ContainsIgnoringCase(pattern))) AndAlso
            Not Tags.Any(Function(tag) tag.Value.Content.ContainsIgnoringCase(pattern)) AndAlso
            Not ContentType.ToString.ContainsIgnoringCase(pattern))
    End Function
    Public Sub CleanUpMismatchedRestrictions()
        ' Removes category and registration option references whose RemarkGroupId differs from the
        ' current group's ID, such as references kept by Copy when it moved a remark to another
        ' group. ToList snapshots each collection, so removing keys does not disturb the loop. A
        ' template has no group, so RemarkGroup.ID cannot be read for one.
        Dim categoriesToCheck = Categories.ToList()
        For Each kp In categoriesToCheck
            If kp.Value.RemarkGroupId <> RemarkGroup.ID Then
                Categories.Remove(kp.Key)
            End If
        Next
        Dim registrationOptionsToCheck = RegistrationOptions.ToList()
        For Each kp In registrationOptionsToCheck
            If kp.Value.RemarkGroupId <> RemarkGroup.ID Then
                RegistrationOptions.Remove(kp.Key)
            End If
        Next
    End Sub
    Public Function GetCurrentFragmentStartTime(isRemarkMessage As Boolean) As Date
        ' Picks the start of the fragment shown now. For the remark message itself this is the
        ' start time. Otherwise the choice falls through to a future specific resolve start, then
        ' the end time once it has passed, then the newest status update already created once the
        ' remark has started, and finally the start time.
        If isRemarkMessage Then
            Return StartTime
        ElseIf ResolveMessage IsNot Nothing AndAlso
                ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso
                Date.Now <= ResolveMessage.StartTime.Value Then
            Return ResolveMessage.StartTime.Value
        ElseIf Date.Now >= EndTime Then
            Return EndTime
        ElseIf Date.Now >= StartTime AndAlso StatusUpdates.Any Then
            ' Creation dates are sorted newest first, and the first one not in the future wins. If
            ' every update lies in the future, FirstOrDefault returns Date's default value,
            ' 01/01/0001.
            Return StatusUpdates.Select(Function(currentStatusUpdate) currentStatusUpdate.Value.CreationDate).OrderByDescending(Function(currentDate) currentDate).
                                 FirstOrDefault(Function(currentDate) Date.Now >= currentDate)
        Else
            Return StartTime
        End If
    End Function
    ''' <summary>Whether the remark is shown at the given time: from StartTime until CurrentEndTime.</summary>
    Public Function IsActive(time As Date) As Boolean
        ' Half-open interval: the remark is active at StartTime itself and no longer at
        ' CurrentEndTime. Example: from 10:00 to 12:00, 11:59 is active and 12:00 is not.
        Return StartTime <= time AndAlso time < CurrentEndTime
    End Function
    Public Function UpdateImpact(newRemarkImpact As RemarkImpact) As Boolean Implements IReadingConfirmationRemark.UpdateImpact

        Dim impactDetailsUpdated As Boolean = False
        ' Impacts returns the impact to keep, and the ByRef flag reports whether its details
        ' changed. That flag is the result. This reads _remarkGroup.ID, so the remark needs a
        ' group.
        _impact = Impacts.UpdateImpact(Id, newRemarkImpact, RemarkGroupType.Mobile, _remarkGroup.ID, impactDetailsUpdated)
        Return impactDetailsUpdated
    End Function

    Public Function GetReadingConfirmationUrl() As Uri Implements IReadingConfirmationRemark.GetReadingConfirmationUrl
        Return Impacts.GetReadingConfirmationUrl(RemarkGroup)
    End Function
    Friend Function IsReadingConfirmationCountRefreshRequired(currentTime As Date) As Boolean
        ' Uses the same inputs as GetReadingConfirmationCountState without the impact-present
        ' flag, at a time chosen by the caller.
        Return Impacts.IsReadingConfirmationCountRefreshRequired(currentTime,
                                                                 Me.RequiredConfirmation,
                                                                 Me.IsRemarkPublishedOnce,
                                                                 Me.ExpirationTime,
                                                                 Me.Impact?.LastServiceCheck)
    End Function
    Public Function GetReadingConfirmationCountState(currentTime As Date) As ReadingConfirmationCountState
        Return Impacts.GetReadingConfirmationCountState(currentTime,
                                                        Me.RequiredConfirmation,
                                                        Me.IsRemarkPublishedOnce,
                                                        Me.ExpirationTime,
                                                        Me.Impact?.LastServiceCheck,
                                                        Me.Impact IsNot Nothing)
    End Function
    Public Function GetCurrentDatabaseObject() As MobileRemark
        ' Fetches another instance by group and Id from the current provider.
        Return Provider.GetCurrentProvider.GetMobileRemark(Me.RemarkGroup, Id)
    End Function
    Friend Sub MarkAsPublished()
        ' The publication need is cleared in every case. Status and the publication date change
        ' only when the remark is not already Unmodified. The date is written to the field,
        ' bypassing the setter, so LastPublicationDate is not added to _modifiedProperties.
        ResetPublicationNeed()
        If Status <> RemarkStatus.Unmodified Then
            Status = RemarkStatus.Published
            _lastPublicationDate = DateTime.Now
            MarkAsModified()
        End If
    End Sub
    Friend Sub MarkAsReferenceModified()
        ' A New remark stays New and any other becomes Modified. A publication need is raised
        ' either way.
        If Status <> RemarkStatus.New Then
            Status = RemarkStatus.Modified
        End If
        SetPublicationNeed()
        MarkAsModified()
        SetPublicationNeed()
    End Sub
    Friend Sub MarkAsLoadedByRemarkTemplate()
        MarkAsLoaded()
    End Sub
    Public Function ImpactsPublication(isRemove As Boolean) As Boolean
        ' Uses the stored end time plus any resolve display duration and ignores a resolve start
        ' date. Example: end 09:00, duration 30, now 10:00 and previous end 08:00 means both are
        ' past, so there is no effect on publication. With a previous end of 11:00 the remark was
        ' live before the edit, so the checks continue.
        Dim actualEndTime As Date = _endTime
        If _resolveMessage IsNot Nothing Then
            actualEndTime = actualEndTime.AddMinutes(_resolveMessage.DisplayDuration)
        End If
        If (_endTimePrevious Is Nothing OrElse _endTimePrevious < Date.Now) AndAlso
           actualEndTime < Date.Now Then
            Return False
        ElseIf Not _enabled And Not _enabledOriginal Then
            Return False
        ElseIf isRemove Then
            Return True
        Else
            Return NeedsPublication
        End If
    End Function

#Region "Store"
    Friend Sub Add(provider As IDataProvider)
        ' Stored with New status, fresh modifier data and any removal marks cleared. Afterwards
        ' the child collections are marked stored and the change list is emptied, so the next Edit
        ' starts clean.
        Status = RemarkStatus.New
        UpdateModifier()
        ClearRemoval()
        provider.AddMobileRemark(Me)
        _statusUpdates.MarkAsStored()
        _categories.MarkAsStored()
        _registrationOptions.MarkAsStored()
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub
    Friend Sub Edit(provider As IDataProvider)
        ' Published remarks keep their status and modifier until MarkAsPushed. Otherwise, a
        ' non-New remark whose changes need publication becomes Modified and takes _enabled as its
        ' new enabled baseline, while a New remark only gets fresh modifier data.
        If Status <> RemarkStatus.Published Then
            ' Cases:
            '  nothing  -> new     (modified)
            '  new      -> modified (not allowed)
            '  modified -> modified
            If Status <> RemarkStatus.New AndAlso NeedsPublication Then
                _enabledOriginal = _enabled
                Status = RemarkStatus.Modified
                UpdateModifier()
            Else
                UpdateModifier()
            End If
        End If
        ' The provider is called only when some property was recorded. Tracking is reset either
        ' way.
        If _modifiedProperties.Any Then
            provider.EditMobileRemark(Me)
        End If
        _statusUpdates.MarkAsStored()
        _categories.MarkAsStored()
        _registrationOptions.MarkAsStored()
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub
    Friend Sub Remove(provider As IDataProvider)
        ' Deletes the stored remark and ends in the Deleted state without changing Status.
        provider.RemoveMobileRemark(Me)
        _modifiedProperties.Clear()
        MarkAsDeleted()
    End Sub

#End Region
#Region "StoreRemove"
    Friend Sub AddRemovedRemark(provider As IDataProvider)
        ' Removal data is stamped before the remark is stored among removed remarks, so the stored
        ' row carries it.
        UpdateRemoval()
        provider.AddRemovedMobileRemark(Me)
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub
    Friend Sub EditRemovedRemark(provider As IDataProvider)
        ' Refreshes the modifier before rewriting the removed remark, then returns to Loaded.
        UpdateModifier()
        provider.EditRemovedMobileRemark(Me)
        MarkAsLoaded()
    End Sub
    Friend Sub RemoveRemovedRemark(provider As IDataProvider)
        ' Deletes the entry from the removed remarks and returns this instance to Loaded.
        provider.RemoveRemovedMobileRemark(Me)
        MarkAsLoaded()
    End Sub

#End Region
#Region "StoreArchive"
    Friend Sub AddArchivedRemark(provider As IDataProvider)
        ' Archival data is stamped before the remark is stored among archived remarks.
        UpdateArchival()
        provider.AddArchivedMobileRemark(Me)
        MarkAsLoaded()
    End Sub
    Friend Sub EditArchivedRemark(provider As IDataProvider)
        ' Refreshes the modifier before rewriting the archived remark.
        UpdateModifier()
        provider.EditArchivedMobileRemark(Me)
        MarkAsLoaded()
    End Sub
    Friend Sub RemoveArchivedRemark(provider As IDataProvider)
        ' Deletes the entry from the archived remarks and returns this instance to Loaded.
        provider.RemoveArchivedMobileRemark(Me)
        MarkAsLoaded()
    End Sub

#End Region
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Only another MobileRemark can be equal, so any other object gives False.
        If TypeOf obj Is MobileRemark Then
            Return Equals(DirectCast(obj, MobileRemark))
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Compares content, not identity: Id, Origin, Status and the publication date take no part.
    ''' Scalar checks come first, then texts and collections.
    ''' </summary>
    Public Overloads Function Equals(other As MobileRemark) As Boolean
        If other Is Nothing Then
            Return False
        End If
        If Type <> other.Type Then
            Return False
        End If
        If TimeSpecification <> other.TimeSpecification Then
            Return False
        End If
        If StartTime <> other.StartTime Then
            Return False
        End If
        If EndTime <> other.EndTime Then
            Return False
        End If
        If ShowStartTime <> other.ShowStartTime Then
            Return False
        End If
        If ShowEndTime <> other.ShowEndTime Then
            Return False
        End If
        If Enabled <> other.Enabled Then
            Return False
        End If
        If RequiredConfirmation <> other.RequiredConfirmation Then
            Return False
        End If
        If ContentType <> other.ContentType Then
            Return False
        End If
        If Not Reason.Equals(other.Reason) Then
            Return False
        End If
        If Not Message.Equals(other.Message) Then
            Return False
        End If
        If StatusUpdates.Count <> other.StatusUpdates.Count Then
            Return False
        End If
        ' Uses the shared Object.Equals, so two missing resolve messages count as equal.
        If Not Equals(ResolveMessage, other.ResolveMessage) Then
            Return False
        End If
        If Notice <> other.Notice Then
            Return False
        End If
        If ExternalId <> other.ExternalId Then
            Return False
        End If
        ' Tags must match in count and membership, regardless of order.
        If Tags.Count <> other.Tags.Count OrElse Tags.Any(Function(item) Not other.Tags.Contains(item)) Then
            Return False
        End If
        If IncludeInWebOutput <> other.IncludeInWebOutput Then
            Return False
        End If
        ' Status updates are matched by ID and then compared with Equals, so identical content
        ' under a different ID makes the remarks unequal.
        For Each item In StatusUpdates.Values
            If Not other.StatusUpdates.ContainsKey(item.ID) Then
                Return False
            Else
                Dim otherItem = other.StatusUpdates(item.ID)
                If Not Equals(item, otherItem) Then
                    Return False
                End If
            End If
        Next
        ' References are compared by key only, so a reference with the same key but other details
        ' still counts as equal.
        If Categories.Count <> other.Categories.Count Then
            Return False
        End If
        If RegistrationOptions.Count <> other.RegistrationOptions.Count Then
            Return False
        End If
        For Each kp In Categories
            If Not other.Categories.ContainsKey(kp.Key) Then
                Return False
            End If
        Next
        For Each kp In RegistrationOptions
            If Not other.RegistrationOptions.ContainsKey(kp.Key) Then
                Return False
            End If
        Next
        Return True
    End Function
    Public Shared Function GetDiff(remark1 As MobileRemark, remark2 As MobileRemark) As RemarkPropertyCollection
        ' Returns Nothing rather than an empty set when either side is missing, so callers can
        ' tell that case apart from no differences.
        If remark1 Is Nothing OrElse remark2 Is Nothing Then
            Return Nothing
        End If
        Dim differences As New RemarkPropertyCollection
        ' Each differing aspect adds its RemarkProperty. Texts and collections go through the
        ' shared Equals, so their types' own Equals decides.
        If remark1.StartTime <> remark2.StartTime Then
            differences.Add(RemarkProperty.StartTime)
        End If
        If remark1.EndTime <> remark2.EndTime Then
            differences.Add(RemarkProperty.EndTime)
        End If
        If Not Equals(remark1.Reason, remark2.Reason) Then
            differences.Add(RemarkProperty.Reason)
        End If
        If Not Equals(remark1.Message, remark2.Message) Then
            differences.Add(RemarkProperty.Message)
        End If
        If Not Equals(remark1.StatusUpdates, remark2.StatusUpdates) Then
            differences.Add(RemarkProperty.StatusUpdate)
        End If
        If Not Equals(remark1.ResolveMessage, remark2.ResolveMessage) Then
            differences.Add(RemarkProperty.ResolveMessage)
        End If
        If Not Equals(remark1.ExternalId, remark2.ExternalId) Then
            differences.Add(RemarkProperty.ExternalId)
        End If
        If Not Equals(remark1.Origin, remark2.Origin) Then
            differences.Add(RemarkProperty.Origin)
        End If
        If Not Equals(remark1.Enabled, remark2.Enabled) Then
            differences.Add(RemarkProperty.Enabled)
        End If
        If Not Equals(remark1.IncludeInWebOutput, remark2.IncludeInWebOutput) Then
            differences.Add(RemarkProperty.IncludeInWebOutput)
        End If
        If Not Equals(remark1.Tags, remark2.Tags) Then
            differences.Add(RemarkProperty.Tags)
        End If
        If Not Equals(remark1.ContentType, remark2.ContentType) Then
            differences.Add(RemarkProperty.ContentType)
        End If
        If Not Equals(remark1.LastPublicationDate, remark2.LastPublicationDate) Then
            differences.Add(RemarkProperty.LastPublicationDate)
        End If
        If Not Equals(remark1.RequiredConfirmation, remark2.RequiredConfirmation) Then
            differences.Add(RemarkProperty.RequiredConfirmation)
        End If
        If Not Equals(remark1.ShowEndTime, remark2.ShowEndTime) Then
            differences.Add(RemarkProperty.ShowEndTime)
        End If
        If Not Equals(remark1.ShowStartTime, remark2.ShowStartTime) Then
            differences.Add(RemarkProperty.ShowStartTime)
        End If
        If Not Equals(remark1.TimeSpecification, remark2.TimeSpecification) Then
            differences.Add(RemarkProperty.TimeSpecification)
        End If
        If Not Equals(remark1.Notice, remark2.Notice) Then
            differences.Add(RemarkProperty.Notice)
        End If
        If Not Equals(remark1.Type, remark2.Type) Then
            differences.Add(RemarkProperty.Type)
        End If
        If Not Equals(remark1.Categories, remark2.Categories) Then
            differences.Add(RemarkProperty.Categories)
        End If
        If Not Equals(remark1.RegistrationOptions, remark2.RegistrationOptions) Then
            differences.Add(RemarkProperty.RegistrationOptions)
        End If
        If Not Equals(remark1.RegistrationOptions, remark2.RegistrationOptions) Then
            differences.Add(RemarkProperty.RegistrationOptions)
        End If
        If Not Equals(remark1.Status, remark2.Status) Then
            differences.Add(RemarkProperty.Status)
        End If
        ' Culture sets are compared in both directions. A reason in de and fr against one in de
        ' alone differs through the first Except, and de against de and fr differs through the
        ' second.
        If remark1.Reason.AvailableCultures.Except(remark2.Reason.AvailableCultures).Any OrElse
                remark2.Reason.AvailableCultures.Except(remark1.Reason.AvailableCultures).Any Then
            differences.Add(RemarkProperty.AvailableCultures)
        End If
        Return differences
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean = False
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated Dispose calls do nothing. Only the status update handler is
        ' detached here.
        If Not Me.disposedValue Then
            If disposing Then
                ' Dispose of managed state (managed objects).
                RemoveHandler _statusUpdates.Modified, AddressOf StatusUpdateChanged
            End If
        End If
        Me.disposedValue = True
    End Sub
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the garbage collector not to run a finalizer for this instance, because cleanup
        ' has already run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
