' Models one maintenance remark: its schedule (start and end, early warnings, status updates,
' resolve message), whom it targets (applications, application groups, network, directory service
' and registry restrictions), and its e-mail and Teams recipients. Edits are tracked in one place.
' The value setters and the Modified handlers of the child collections record a RemarkProperty in
' _modifiedProperties, call MarkAsModified, and for most settings also SetPublicationNeed.
' Instances come from CreateRemark, from Convert, from the private Copy, or from the Friend
' loading constructor. The persistence methods hand the remark to an IDataProvider and then reset
' tracking with MarkAsLoaded or MarkAsDeleted. Validate is shared and checks raw values before
' they are applied, returning the first error it finds.
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Data
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' A remark describes maintenance and can specify that Administrators should be notified in advance. The Remark 
''' can specify applications to shutdown during specified time frames.
''' </summary>
''' <remarks>
''' A remark describes maintenance or certain tasks and can specify that Administrators should be notified 
''' in advance. The Remark can specify applications to shutdown during specified time frames.
''' The enabled status tells that the remark is active.
''' </remarks>
Public Class Remark
    Inherits RemarkBase
    Implements IDisposable, ITimedRemark, IReadingConfirmationRemark

    ''' <summary>
    ''' Enabled property of remark when it was initially loaded from database or when remark was last published.
    ''' </summary>
    Private _enabledOriginal As Boolean

    ''' <summary>
    ''' Enabled status selected by user (Could be different than _enabled if user select Enabled 
    ''' but enabled considered false due to subrestrictions)
    ''' </summary>
    Private _enabledUserChoice As Boolean

    ''' <summary>
    ''' The remark group to which the remark belongs
    ''' </summary>
    Private ReadOnly _remarkGroup As RemarkGroup

    ''' <summary>
    ''' Whether the remark is active.
    ''' </summary>
    Private _enabled As Boolean

    ''' <summary>
    ''' True if remark contains content that can be shown by the server administration website (not showing plain text).
    ''' It is false otherwise.
    ''' </summary>
    Private _includeInWebOutput As Boolean

    ''' <summary>
    ''' How the remark is shown on the desktop. SetDefaultValues starts it at Fullscreen, Convert
    ''' reuses it for the resolve message and status update it builds, and Validate rejects
    ''' PresentationType.None.
    ''' </summary>
    Private _presentationType As PresentationType

    ''' <summary>
    ''' If <c>true</c>, remark is closed automatically.
    ''' </summary>
    Private _autoClose As Boolean

    '''<remarks>
    '''Only warn the user once and then with with changes in remark time, not each computer restart
    '''</remarks>
    Private _warnOnceOnly As Boolean

    ''' <remarks>
    ''' Early warnings can be set to show a warning before the maintenance begins.
    ''' One can set a date and time for the start of showing this warning and a message.
    ''' </remarks>
    Private ReadOnly _warnings As WarningCollection

    ''' <remarks>
    ''' Information about current maintenance status can be provided to messages
    ''' </remarks>
    Private ReadOnly _statusUpdates As StatusUpdateCollection

    ''' <summary>
    ''' Once the maintenance is over a message can be delivered to the user
    ''' </summary>
    Private _resolveMessage As ResolveMessage

    ''' <summary>
    ''' Specifies the time configurations (absolute date/time, start/end tomorrow or yesterday)
    ''' </summary>
    Private _timeSpecification As TimeSpecification

    ''' <summary>
    ''' Start time of the remark.
    ''' This time can be set in past if it is wanted that the maintenance takes immediate effect.
    ''' </summary>
    Private _startTime As DateTime

    ''' <summary>
    ''' Specifies whether or not to show the start time in the end users message (if true, the default start time message is shown).
    ''' </summary>
    Private _showStartTime As Boolean

    ''' <remarks>
    ''' End time of the remark when it was loaded.
    ''' </remarks>
    Private _endTimePrevious As Nullable(Of DateTime)

    ''' <summary>
    ''' End of the maintenance window. The EndTime property strips seconds on read and write, but
    ''' ImpactsPublication reads this raw field and adds the resolve message display duration before
    ''' comparing it with the current time.
    ''' </summary>
    Private _endTime As DateTime

    ''' <remarks>
    ''' Specifies whether or not to show the end time in the end users message (if true, the defined end time message is shown).
    ''' </remarks>
    Private _showEndTime As Boolean

    ''' <summary>
    ''' Groups of applications targeted by an application-specific remark. SetEnabled looks inside
    ''' each group for applications, and the Modified event is routed to ApplicationGroupsChanged.
    ''' </summary>
    Private ReadOnly _applicationGroups As ApplicationGroupCollection

    ''' <summary>
    ''' Applications targeted directly. A single entry here is enough for SetEnabled to keep an
    ''' application-specific remark enabled.
    ''' </summary>
    Private ReadOnly _applications As ApplicationCollection

    ''' <summary>
    ''' Takes part in Equals only when Type is ApplicationSpecific. For other types, two remarks
    ''' that differ only in this flag still compare equal.
    ''' </summary>
    Private _showOnlyOncePerApplication As Boolean

    ''' <summary>
    ''' E-mail targets. Changes are recorded as RemarkProperty.ExternalRecipients by
    ''' EmailRecipientsChanged, without calling SetPublicationNeed.
    ''' </summary>
    Private ReadOnly _emailRecipients As EmailPoolEntityCollection

    ''' <summary>
    ''' Teams targets. They are tracked through the same ExternalRecipients property as the e-mail
    ''' recipients, so GetDiff cannot tell the two kinds apart.
    ''' </summary>
    Private ReadOnly _microsoftTeamsRecipients As MicrosoftTeamsPoolEntityCollection

    ''' <remarks>
    ''' KillType of processes; specifies if and how a process should be closed.
    ''' </remarks>
    Private _killType As KillType

    ''' <summary>
    ''' Specifies if global restrictions need to be considered when the remark is being published.
    ''' </summary>
    Private _ignoreGlobalRestrictions As Boolean

    ''' <remarks>
    ''' Specifies Network restriction details
    ''' </remarks>
    Private ReadOnly _networkRestrictions As RestrictionCollection(Of NetworkPoolEntity)

    ''' <remarks>
    ''' Specifies DirectoryServiceObject restriction details.
    ''' </remarks>
    Private ReadOnly _directoryServiceObjectRestrictions As RestrictionCollection(Of DirectoryService.Entity)

    ''' <remarks>
    ''' Specifies DirectoryServiceAttribute restriction details.
    ''' </remarks>
    Private ReadOnly _directoryServiceAttributeRestrictions As RestrictionCollection(Of AttributePoolEntity)

    ''' <remarks>
    ''' Specifies Registry restriction details.
    ''' </remarks>
    Private ReadOnly _registryRestrictions As RestrictionCollection(Of RegistryPoolEntity)

    ''' <summary>
    ''' Confirmation the reader must give. New remarks take it from their remark group, or None when
    ''' there is no group. It is passed to Impacts for the reading confirmation count state and the
    ''' refresh decisions.
    ''' </summary>
    Protected _requiredConfirmation As ConfirmationType

    ''' <summary>
    ''' The last publication date refers to the last time the remark has been published.
    ''' </summary>
    Private _lastPublicationDate As Nullable(Of DateTime)

    ''' <summary>
    ''' Identifier from outside this object. Setting it marks the remark modified but does not
    ''' request publication. Copy writes an empty string instead when ExternalId is in the skip set.
    ''' </summary>
    Private _externalId As String

    ''' <summary>
    ''' Handled like _externalId: setting it marks the remark modified without requesting
    ''' publication, and Copy blanks it when Origin is in the skip set.
    ''' </summary>
    Private _origin As String

    ''' <summary>
    ''' It includes additional arbitrary information about the remark
    ''' </summary>
    Private _tags As TagsCollection

    ''' <summary>
    ''' Kind of content the remark carries. SetDefaultValues starts it at Default. MatchesSearch
    ''' searches its enum name as text.
    ''' </summary>
    Private _contentType As RemarkContentType

    ''' <summary>
    ''' Computed at Admin Core server side
    ''' </summary>
    Private _insertionDuration As Nullable(Of Duration)

    ''' <summary>
    ''' Time to wait in seconds after which the remark should switch to full screen mode if it's not already.
    ''' </summary>
    Private _fullscreenCountdown As Nullable(Of Integer)

    ''' <summary>
    ''' Impact data supplied through the constructor or UpdateImpact. It can be Nothing, which is
    ''' why readers use the ?. operator on LastServiceCheck.
    ''' </summary>
    Private _impact As RemarkImpact

    ''' <summary>
    ''' Set by Dispose(Boolean) so that the event handlers are detached at most once.
    ''' </summary>
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Returns the base Id unchanged. The override is there so the property can also satisfy
    ''' IReadingConfirmationRemark.Id.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid Implements IReadingConfirmationRemark.Id
        Get
            Return MyBase.Id
        End Get
    End Property

    ''' <summary>
    ''' Nothing marks the remark as a template (see IsTemplate). UpdateImpact and MarkRemarkGroup
    ''' dereference it, so they require a non-template remark.
    ''' </summary>
    Public ReadOnly Property RemarkGroup() As RemarkGroup
        Get
            Return _remarkGroup
        End Get
    End Property

    ''' <summary>
    ''' Reads the effective state, which can be False while the user's choice is True.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            ' The comparison is against the effective _enabled and not the user's choice. For an
            ' application-specific remark with no applications, setting True stores the choice,
            ' but SetEnabled turns _enabled back to False. Setting True again then passes this
            ' test once more and repeats the tracking steps.
            If value <> _enabled Then
                If value = False Then
                    _enabled = False
                    _enabledUserChoice = False
                Else
                    _enabled = True
                    _enabledUserChoice = True
                    ' Must run after _enabledUserChoice is set, because SetEnabled reads that
                    ' field to decide the effective value.
                    SetEnabled()
                End If
                ' The tracking steps here are shared by the other value setters: record which
                ' property changed, flag the remark as modified for the next Edit, and ask for
                ' republication.
                _modifiedProperties.Add(RemarkProperty.Enabled)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded setter. A write of the current value leaves tracking untouched, while a real
    ''' change is recorded and requests publication.
    ''' </summary>
    Public Property IncludeInWebOutput() As Boolean
        Get
            Return _includeInWebOutput
        End Get
        Set(ByVal value As Boolean)
            If value <> _includeInWebOutput Then
                _includeInWebOutput = value
                _modifiedProperties.Add(RemarkProperty.IncludeInWebOutput)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded. A new presentation type counts as a publication-relevant change.
    ''' </summary>
    Public Property PresentationType() As PresentationType
        Get
            Return _presentationType
        End Get
        Set(ByVal value As PresentationType)
            If value <> _presentationType Then
                _presentationType = value
                _modifiedProperties.Add(RemarkProperty.PresentationType)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded. A flip records AutoClose and requests publication.
    ''' </summary>
    Public Property AutoClose() As Boolean
        Get
            Return _autoClose
        End Get
        Set(ByVal value As Boolean)
            If value <> _autoClose Then
                _autoClose = value
                _modifiedProperties.Add(RemarkProperty.AutoClose)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded. A flip records WarnOnceOnly and requests publication.
    ''' </summary>
    Public Property WarnOnceOnly() As Boolean
        Get
            Return _warnOnceOnly
        End Get
        Set(ByVal value As Boolean)
            If value <> _warnOnceOnly Then
                _warnOnceOnly = value
                _modifiedProperties.Add(RemarkProperty.WarnOnceOnly)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only reference to the live collection. Callers edit warnings through it, and its
    ''' Modified event reaches WarningChanged.
    ''' </summary>
    Public ReadOnly Property Warnings() As WarningCollection
        Get
            Return _warnings
        End Get
    End Property


    ''' <summary>
    ''' Live collection. Its Modified event reaches StatusUpdateChanged, which marks the remark for
    ''' publication.
    ''' </summary>
    Public ReadOnly Property StatusUpdates() As StatusUpdateCollection
        Get
            Return _statusUpdates
        End Get
    End Property

    ''' <summary>
    ''' The resolve message can be Nothing, meaning the remark has none.
    ''' </summary>
    Public Property ResolveMessage() As ResolveMessage
        Get
            Return _resolveMessage
        End Get
        Set(ByVal value As ResolveMessage)
            ' Object.Equals treats two Nothing values as equal and otherwise calls the instance
            ' Equals, so replacing the message with an equal one is not recorded.
            If Not Object.Equals(_resolveMessage, value) Then
                _resolveMessage = value
                _modifiedProperties.Add(RemarkProperty.ResolveMessage)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Part of ITimedRemark. Enum-compared, and a change requests publication.
    ''' </summary>
    Public Property TimeSpecification() As TimeSpecification Implements ITimedRemark.TimeSpecification
        Get
            Return _timeSpecification
        End Get
        Set(ByVal value As TimeSpecification)
            If value <> _timeSpecification Then
                _timeSpecification = value
                _modifiedProperties.Add(RemarkProperty.TimeSpecification)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minute precision is applied on read and on write.
    ''' </summary>
    Public Property StartTime() As DateTime Implements ITimedRemark.StartTime
        Get
            ' Subtracts the seconds component, so a stored 09:30:45 reads as 09:30:00. The loading
            ' constructor stores raw values, so this truncation on read also covers loaded
            ' remarks.
            Return _startTime.Subtract(New TimeSpan(0, 0, _startTime.Second))
        End Get
        Set(ByVal value As DateTime)
            If value <> _startTime Then
                ' Only the Second component is subtracted, so any fraction of a second in the
                ' value stays in the stored time.
                _startTime = value.Subtract(New TimeSpan(0, 0, value.Second))
                _modifiedProperties.Add(RemarkProperty.StartTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded. A flip records ShowStartTime and requests publication.
    ''' </summary>
    Public Property ShowStartTime() As Boolean
        Get
            Return _showStartTime
        End Get
        Set(ByVal value As Boolean)
            If value <> _showStartTime Then
                _showStartTime = value
                _modifiedProperties.Add(RemarkProperty.ShowStartTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same minute truncation as StartTime, e.g. 17:00:59 is stored and read as 17:00:00.
    ''' </summary>
    Public Property EndTime() As DateTime Implements ITimedRemark.EndTime
        Get
            ' Truncates again on read, because the loading constructor assigns _endTime without
            ' going through this setter.
            Return _endTime.Subtract(New TimeSpan(0, 0, _endTime.Second))
        End Get
        Set(ByVal value As DateTime)
            If value <> _endTime Then
                _endTime = value.Subtract(New TimeSpan(0, 0, value.Second))
                _modifiedProperties.Add(RemarkProperty.EndTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded. A flip records ShowEndTime and requests publication.
    ''' </summary>
    Public Property ShowEndTime() As Boolean
        Get
            Return _showEndTime
        End Get
        Set(ByVal value As Boolean)
            If value <> _showEndTime Then
                _showEndTime = value
                _modifiedProperties.Add(RemarkProperty.ShowEndTime)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Live collection. Adding or removing a group re-evaluates the enabled state through
    ''' ApplicationGroupsChanged.
    ''' </summary>
    Public ReadOnly Property ApplicationGroups() As ApplicationGroupCollection
        Get
            Return _applicationGroups
        End Get
    End Property

    ''' <summary>
    ''' Live collection. Adding or removing an application re-evaluates the enabled state through
    ''' ApplicationsChanged.
    ''' </summary>
    Public ReadOnly Property Applications() As ApplicationCollection
        Get
            Return _applications
        End Get
    End Property

    ''' <summary>
    ''' Change-guarded. A flip records ShowOnlyOncePerApplication and requests publication.
    ''' </summary>
    Public Property ShowOnlyOncePerApplication() As Boolean
        Get
            Return _showOnlyOncePerApplication
        End Get
        Set(ByVal value As Boolean)
            If value <> _showOnlyOncePerApplication Then
                _showOnlyOncePerApplication = value
                _modifiedProperties.Add(RemarkProperty.ShowOnlyOncePerApplication)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Live collection. Its edits mark the remark modified but do not request publication.
    ''' </summary>
    Public ReadOnly Property EmailRecipients() As EmailPoolEntityCollection
        Get
            Return _emailRecipients
        End Get
    End Property

    ''' <summary>
    ''' Live collection, tracked in the same way as EmailRecipients.
    ''' </summary>
    Public ReadOnly Property MicrosoftTeamsRecipients() As MicrosoftTeamsPoolEntityCollection
        Get
            Return _microsoftTeamsRecipients
        End Get
    End Property


    ''' <summary>
    ''' Change-guarded. SetDefaultValues starts it at KillType.None, and Equals compares it only for
    ''' application-specific remarks.
    ''' </summary>
    Public Property KillType() As KillType
        Get
            Return _killType
        End Get
        Set(ByVal value As KillType)
            If value <> _killType Then
                _killType = value
                _modifiedProperties.Add(RemarkProperty.KillType)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-guarded. A flip records IgnoreGlobalRestrictions and requests publication.
    ''' </summary>
    Public Property IgnoreGlobalRestrictions() As Boolean
        Get
            Return _ignoreGlobalRestrictions
        End Get
        Set(ByVal value As Boolean)
            If value <> _ignoreGlobalRestrictions Then
                _ignoreGlobalRestrictions = value
                _modifiedProperties.Add(RemarkProperty.IgnoreGlobalRestrictions)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Restrictions keyed by Guid. Copy re-keys each entry by Value.ID, and Equals compares entries
    ''' by key and Scope.
    ''' </summary>
    Public ReadOnly Property NetworkRestrictions() As RestrictionCollection(Of NetworkPoolEntity)
        Get
            Return _networkRestrictions
        End Get
    End Property

    ''' <summary>
    ''' Restrictions whose entries Copy clones or copies instead of sharing them.
    ''' </summary>
    Public ReadOnly Property DirectoryServiceObjectRestrictions() As RestrictionCollection(Of DirectoryService.Entity)
        Get
            Return _directoryServiceObjectRestrictions
        End Get
    End Property

    ''' <summary>
    ''' Restrictions whose entries Copy clones or copies, like the directory service object
    ''' restrictions.
    ''' </summary>
    Public ReadOnly Property DirectoryServiceAttributeRestrictions() As RestrictionCollection(Of AttributePoolEntity)
        Get
            Return _directoryServiceAttributeRestrictions
        End Get
    End Property

    ''' <summary>
    ''' Restrictions whose entries Copy adds to the new remark without duplicating them, like the
    ''' network restrictions.
    ''' </summary>
    Public ReadOnly Property RegistryRestrictions() As RestrictionCollection(Of RegistryPoolEntity)
        Get
            Return _registryRestrictions
        End Get
    End Property

    ''' <summary>
    ''' True when at least one of the four restriction collections has an entry. Applications,
    ''' application groups and recipients are not counted here.
    ''' </summary>
    Public ReadOnly Property HasRestrictions() As Boolean
        Get
            Return _networkRestrictions.Count > 0 _
                OrElse _directoryServiceObjectRestrictions.Count > 0 _
                OrElse _directoryServiceAttributeRestrictions.Count > 0 _
                OrElse _registryRestrictions.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Implements the reading confirmation contract. A change requests publication because it
    ''' alters what readers must do.
    ''' </summary>
    Public Property RequiredConfirmation() As ConfirmationType Implements IReadingConfirmationRemark.RequiredConfirmation
        Get
            Return _requiredConfirmation
        End Get
        Set(ByVal value As ConfirmationType)
            If value <> _requiredConfirmation Then
                _requiredConfirmation = value
                _modifiedProperties.Add(RemarkProperty.RequiredConfirmation)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike most setters, this one does not call SetPublicationNeed, so recording a publication
    ''' date marks the remark modified without requesting another publication.
    ''' </summary>
    Public Property LastPublicationDate() As Nullable(Of DateTime)
        Get
            Return _lastPublicationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ' Object.Equals on the boxed Nullable values treats Nothing and Nothing as equal and
            ' Nothing against a date as different.
            If Not Object.Equals(_lastPublicationDate, value) Then
                _lastPublicationDate = value
                _modifiedProperties.Add(RemarkProperty.LastPublicationDate)
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The shared String.Equals accepts Nothing on either side, and it treats Nothing and an empty
    ''' string as different values.
    ''' </summary>
    Public Property ExternalId() As String
        Get
            Return _externalId
        End Get
        Set(ByVal value As String)
            If Not String.Equals(value, _externalId) Then
                _externalId = value
                _modifiedProperties.Add(RemarkProperty.ExternalId)
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same comparison rules as ExternalId. A change is recorded without requesting publication.
    ''' </summary>
    Public Property Origin() As String
        Get
            Return _origin
        End Get
        Set(ByVal value As String)
            If Not String.Equals(value, _origin) Then
                _origin = value
                _modifiedProperties.Add(RemarkProperty.Origin)
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Live collection. Its edits are recorded as RemarkProperty.Tags by TagsChanged.
    ''' </summary>
    Public ReadOnly Property Tags As TagsCollection
        Get
            Return _tags
        End Get
    End Property

    ''' <summary>
    ''' The fragments of this message sent by e-mail (frmEmailContentSelector).
    ''' </summary>
    Public ReadOnly Property ExportedEmailFragments As New ExportedRemarkFragmentCollection

    ''' <summary>
    ''' Change-guarded. A change records ContentType and requests publication.
    ''' </summary>
    Public Property ContentType As RemarkContentType
        Get
            Return _contentType
        End Get
        Set(value As RemarkContentType)
            If value <> _contentType Then
                _contentType = value
                _modifiedProperties.Add(RemarkProperty.ContentType)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Although the value is supplied from outside, a change is still recorded and requests
    ''' publication.
    ''' </summary>
    Public Property InsertionDuration As Nullable(Of Duration)
        Get
            Return _insertionDuration
        End Get
        Set(value As Nullable(Of Duration))
            If Not Object.Equals(value, _insertionDuration) Then
                _insertionDuration = value
                _modifiedProperties.Add(RemarkProperty.InsertionDuration)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Object.Equals on the nullable values separates Nothing from a number, so clearing a set
    ''' countdown counts as a change.
    ''' </summary>
    Public Property FullscreenCountdown As Nullable(Of Integer)
        Get
            Return _fullscreenCountdown
        End Get
        Set(value As Nullable(Of Integer))
            If Not Object.Equals(value, _fullscreenCountdown) Then
                _fullscreenCountdown = value
                _modifiedProperties.Add(RemarkProperty.FullscreenCountdown)
                MarkAsModified()
                SetPublicationNeed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Depends only on LastPublicationDate, so a remark built by Copy (which leaves that date as
    ''' Nothing) reports as never published.
    ''' </summary>
    Public Overrides ReadOnly Property IsRemarkPublishedOnce() As Boolean Implements IReadingConfirmationRemark.IsRemarkPublishedOnce
        Get
            Return LastPublicationDate.HasValue
        End Get
    End Property

    ''' <summary>
    ''' Looks up the DesktopClients licence each time it is read. Nothing is stored on the remark.
    ''' </summary>
    Public ReadOnly Property Licence() As Security.Licence Implements IReadingConfirmationRemark.Licence
        Get
            Return Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients)
        End Get
    End Property

    ''' <summary>
    ''' Current end time of the remark plus the display duration of the resolve message
    ''' </summary>
    Public ReadOnly Property ExpirationTime As DateTime
        Get
            ' Example: CurrentEndTime 12:00 with a resolve message of DisplayDuration 30 gives
            ' 12:30. Without a resolve message the minutes added are 0.
            Dim currentEnd As DateTime = CurrentEndTime
            Return currentEnd.AddMinutes(If(ResolveMessage Is Nothing, 0, ResolveMessage.DisplayDuration))
        End Get
    End Property

    Public ReadOnly Property CurrentEndTime As DateTime
        Get
            ' A resolve message with a SpecificDate start takes the place of EndTime. Example:
            ' EndTime 12:00 and a resolve start at 11:45 give 11:45. Any other start type falls
            ' back to EndTime.
            If (ResolveMessage Is Nothing) OrElse (ResolveMessage.StartTime.Type <> ResolveMessageTime.TimeType.SpecificDate) Then
                Return EndTime
            Else
                Return ResolveMessage.StartTime.Value
            End If
        End Get
    End Property

    Public ReadOnly Property TotalEndTime As DateTime
        Get
            ' These branches compute the same value as ExpirationTime: the resolve start or
            ' EndTime, plus the display duration when a resolve message exists.
            If ResolveMessage Is Nothing Then
                Return EndTime
            End If

            ' Picks a SpecificDate resolve start over EndTime, e.g. a resolve start at 11:45 with
            ' a DisplayDuration of 15 ends the whole remark at 12:00.
            Dim totalEnd As DateTime = If(ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, ResolveMessage.StartTime.Value, EndTime)

            Return totalEnd.AddMinutes(ResolveMessage.DisplayDuration)
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored impact, which can be Nothing until UpdateImpact or the loading
    ''' constructor sets it.
    ''' </summary>
    Public ReadOnly Property Impact() As RemarkImpact Implements IReadingConfirmationRemark.Impact
        Get
            Return _impact
        End Get
    End Property

    ''' <summary>
    ''' Evaluated against DateTime.Now on each read. It matches
    ''' GetReadingConfirmationCountState(DateTime.Now) and passes whether an impact is present at
    ''' all.
    ''' </summary>
    Public ReadOnly Property ReadingConfirmationState() As ReadingConfirmationCountState Implements IReadingConfirmationRemark.ReadingConfirmationState
        Get
            Return Impacts.GetReadingConfirmationCountState(DateTime.Now, RequiredConfirmation, IsRemarkPublishedOnce, ExpirationTime, Me.Impact?.LastServiceCheck, Me.Impact IsNot Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Derived from the remark group alone. No separate flag is kept.
    ''' </summary>
    Public ReadOnly Property IsTemplate As Boolean
        Get
            Return _remarkGroup Is Nothing
        End Get
    End Property

#Region " Constructors "

    ''' <summary>
    ''' Shared by CreateRemark and Copy. Handlers are attached before any item exists, so items
    ''' added later count as edits of the new remark.
    ''' </summary>
    Private Sub New(ByVal id As Guid, ByVal remarkGroup As RemarkGroup)
        MyBase.New(id)

        _remarkGroup = remarkGroup

        _warnings = New WarningCollection
        AddHandler _warnings.Modified, AddressOf WarningChanged
        _statusUpdates = New StatusUpdateCollection
        AddHandler _statusUpdates.Modified, AddressOf StatusUpdateChanged
        _applicationGroups = New ApplicationGroupCollection
        AddHandler _applicationGroups.Modified, AddressOf ApplicationGroupsChanged
        _applications = New ApplicationCollection
        AddHandler _applications.Modified, AddressOf ApplicationsChanged
        _networkRestrictions = New RestrictionCollection(Of NetworkPoolEntity)
        AddHandler _networkRestrictions.Modified, AddressOf NetworkChanged
        _directoryServiceObjectRestrictions = New RestrictionCollection(Of DirectoryService.Entity)
        AddHandler _directoryServiceObjectRestrictions.Modified, AddressOf DirectoryServiceObjectChanged
        _directoryServiceAttributeRestrictions = New RestrictionCollection(Of AttributePoolEntity)
        AddHandler _directoryServiceAttributeRestrictions.Modified, AddressOf DirectoryServiceAttributeChanged
        _emailRecipients = New EmailPoolEntityCollection
        AddHandler _emailRecipients.Modified, AddressOf EmailRecipientsChanged
        _registryRestrictions = New RestrictionCollection(Of RegistryPoolEntity)
        AddHandler _registryRestrictions.Modified, AddressOf RegistryChanged
        _microsoftTeamsRecipients = New MicrosoftTeamsPoolEntityCollection
        AddHandler _microsoftTeamsRecipients.Modified, AddressOf TeamsRecipientsChanged
        _tags = New TagsCollection
        AddHandler _tags.Modified, AddressOf TagsChanged

        ' The values in the new collections start empty and the fields at their type defaults.
        ' Callers fill them in afterwards, through SetDefaultValues or through property setters.
        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Rebuilds a stored remark. Items are added with ObjectSource.Loaded before each handler
    ''' is attached, so loading is not counted as a change. At the end tracking is reset and the
    ''' remark is marked loaded.
    ''' </summary>
    Friend Sub New(
        ByVal id As Guid,
        ByVal remarkGroup As RemarkGroup,
        ByVal creationDate As Nullable(Of DateTime),
        ByVal modificationDate As DateTime,
        ByVal archivingDate As Nullable(Of DateTime),
        ByVal removalDate As Nullable(Of DateTime),
        ByVal createdBy As String,
        ByVal modifiedBy As String,
        ByVal archivedBy As String,
        ByVal removedBy As String,
        ByVal status As RemarkStatus,
        ByVal enabled As Boolean,
        ByVal type As RemarkType,
        ByVal includeInWebOutput As Boolean,
        ByVal desktopPresentation As PresentationType,
        ByVal autoClose As Boolean,
        ByVal warnOnceOnly As Boolean,
        ByVal ignoreGlobalRestrictions As Boolean,
        ByVal showOnlyOncePerApplication As Boolean,
        ByVal timeSpecification As TimeSpecification,
        ByVal startTime As DateTime,
        ByVal endTime As DateTime,
        ByVal reason As MultilingualString,
        ByVal message As MultilingualString,
        ByVal warnings As List(Of Warning),
        ByVal statusUpdates As List(Of StatusUpdate),
        ByVal killType As KillType,
        ByVal applicationGroups As List(Of ApplicationGroup),
        ByVal applications As List(Of Application),
        ByVal networkRestrictions As List(Of Restriction(Of NetworkPoolEntity)),
        ByVal directoryServiceObjectRestrictions As List(Of Restriction(Of DirectoryService.Entity)),
        ByVal directoryServiceAttributeRestrictions As List(Of Restriction(Of AttributePoolEntity)),
        ByVal registryRestrictions As List(Of Restriction(Of RegistryPoolEntity)),
        ByVal emailRecipients As List(Of EmailPoolEntity),
        ByVal microsoftTeamsRecipients As List(Of MicrosoftTeamsPoolEntity),
        ByVal showStartTime As Boolean,
        ByVal showEndTime As Boolean,
        ByVal notice As String,
        ByVal resolveMessage As ResolveMessage,
        ByVal requiredConfirmation As ConfirmationType,
        ByVal impact As RemarkImpact,
        ByVal lastPublicationDate As Nullable(Of DateTime),
        ByVal externalId As String,
        ByVal origin As String,
        ByVal tags As HashSet(Of Tag),
        ByVal contentType As RemarkContentType,
        ByVal insertionDuration As Nullable(Of Duration),
        ByVal fullscreenCountdown As Nullable(Of Integer),
        ByVal lastUpdate As String)

        ' Base fields such as the dates, authors, status, type, notice, reason, message and last
        ' update are passed to RemarkBase.
        MyBase.New(id, creationDate, modificationDate, archivingDate, removalDate, createdBy, modifiedBy, archivedBy, removedBy, status, type, notice, reason, message, lastUpdate)

        _remarkGroup = remarkGroup
        ' The three enabled fields start equal, so ImpactsPublication treats the loaded value as
        ' the baseline and SetEnabled is not needed on load.
        _enabledOriginal = enabled
        _enabledUserChoice = enabled
        _enabled = enabled
        _includeInWebOutput = includeInWebOutput
        _presentationType = desktopPresentation
        _autoClose = autoClose
        _warnOnceOnly = warnOnceOnly
        _ignoreGlobalRestrictions = ignoreGlobalRestrictions
        _showOnlyOncePerApplication = showOnlyOncePerApplication
        ' Raw times are stored as given. StartTime and EndTime strip seconds only when they are
        ' read.
        _startTime = startTime
        _endTime = endTime
        ' Snapshot of the loaded end time. ImpactsPublication uses it to decide whether a remark
        ' that has already ended still matters for publication.
        _endTimePrevious = endTime
        _timeSpecification = timeSpecification
        _killType = killType
        _showStartTime = showStartTime
        _showEndTime = showEndTime
        _resolveMessage = resolveMessage
        _requiredConfirmation = requiredConfirmation
        _impact = impact
        _lastPublicationDate = lastPublicationDate
        _externalId = externalId
        _origin = origin
        _contentType = contentType
        _insertionDuration = insertionDuration
        _fullscreenCountdown = fullscreenCountdown

        _warnings = New WarningCollection
        For Each warningItem As Warning In warnings
            _warnings.Add(warningItem, ObjectSource.Loaded)
        Next
        AddHandler _warnings.Modified, AddressOf WarningChanged

        _statusUpdates = New StatusUpdateCollection
        For Each statusUpdateItem As StatusUpdate In statusUpdates
            _statusUpdates.Add(statusUpdateItem, ObjectSource.Loaded)
        Next
        AddHandler _statusUpdates.Modified, AddressOf StatusUpdateChanged

        _applicationGroups = New ApplicationGroupCollection
        For Each applicationGroupItem As ApplicationGroup In applicationGroups
            _applicationGroups.Add(applicationGroupItem, ObjectSource.Loaded)
        Next
        AddHandler _applicationGroups.Modified, AddressOf ApplicationGroupsChanged

        _applications = New ApplicationCollection
        For Each applicationItem As Application In applications
            _applications.Add(applicationItem, ObjectSource.Loaded)
        Next
        AddHandler _applications.Modified, AddressOf ApplicationsChanged

        _networkRestrictions = New RestrictionCollection(Of NetworkPoolEntity)
        For Each networkRestriction As Restriction(Of NetworkPoolEntity) In networkRestrictions
            _networkRestrictions.Add(networkRestriction, ObjectSource.Loaded)
        Next
        AddHandler _networkRestrictions.Modified, AddressOf NetworkChanged

        _directoryServiceObjectRestrictions = New RestrictionCollection(Of DirectoryService.Entity)
        For Each directoryServiceObjectRestriction As Restriction(Of DirectoryService.Entity) In directoryServiceObjectRestrictions
            _directoryServiceObjectRestrictions.Add(directoryServiceObjectRestriction, ObjectSource.Loaded)
        Next
        AddHandler _directoryServiceObjectRestrictions.Modified, AddressOf DirectoryServiceObjectChanged

        _directoryServiceAttributeRestrictions = New RestrictionCollection(Of AttributePoolEntity)
        For Each directoryServiceAttributeRestriction As Restriction(Of AttributePoolEntity) In directoryServiceAttributeRestrictions
            _directoryServiceAttributeRestrictions.Add(directoryServiceAttributeRestriction, ObjectSource.Loaded)
        Next
        AddHandler _directoryServiceAttributeRestrictions.Modified, AddressOf DirectoryServiceAttributeChanged

        _registryRestrictions = New RestrictionCollection(Of RegistryPoolEntity)
        For Each registryRestriction As Restriction(Of RegistryPoolEntity) In registryRestrictions
            _registryRestrictions.Add(registryRestriction, ObjectSource.Loaded)
        Next
        AddHandler _registryRestrictions.Modified, AddressOf RegistryChanged

        _emailRecipients = New EmailPoolEntityCollection
        For Each emailaccount As EmailPoolEntity In emailRecipients
            _emailRecipients.Add(emailaccount, ObjectSource.Loaded)
        Next
        AddHandler _emailRecipients.Modified, AddressOf EmailRecipientsChanged

        _microsoftTeamsRecipients = New MicrosoftTeamsPoolEntityCollection
        For Each channelaccount As MicrosoftTeamsPoolEntity In microsoftTeamsRecipients
            _microsoftTeamsRecipients.Add(channelaccount, ObjectSource.Loaded)
        Next
        AddHandler _microsoftTeamsRecipients.Modified, AddressOf TeamsRecipientsChanged

        _tags = New TagsCollection
        For Each tagItem As Tag In tags
            _tags.Add(tagItem, ObjectSource.Loaded)
        Next
        AddHandler _tags.Modified, AddressOf TagsChanged

        ' Clears anything recorded while the fields were assigned, so a freshly loaded remark has
        ' an empty change set.
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Assigns fields directly instead of through the setters, so these defaults produce no change
    ''' entries. The clear at the end also drops anything that SetReason and SetMessage may have
    ''' recorded.
    ''' </summary>
    Private Sub SetDefaultValues()
        _enabled = True
        _enabledUserChoice = True
        _type = RemarkType.General
        _presentationType = PresentationType.Fullscreen
        _autoClose = True
        _warnOnceOnly = True
        _killType = PRIRADEX.aws.Admin.Core.KillType.None
        _ignoreGlobalRestrictions = False
        _showOnlyOncePerApplication = False
        _showStartTime = True
        _showEndTime = True
        ' Inherits the group's confirmation requirement. A template has no group and falls back to
        ' None.
        _requiredConfirmation = If(_remarkGroup IsNot Nothing, _remarkGroup.RequiredConfirmation, ConfirmationType.None)
        _contentType = RemarkContentType.Default
        SetReason(New MultilingualString)
        SetMessage(New MultilingualString)

        _modifiedProperties.Clear()
        ' Keeps the remark in the new state after the defaults, so Edit and MarkRemarkGroup treat
        ' it as not yet stored.
        MarkAsNew()
    End Sub

#End Region

#Region " Private methods "

    ''' <summary>
    ''' Derives _enabled from _enabledUserChoice. It records no change itself, because its callers
    ''' do that.
    ''' </summary>
    Private Sub SetEnabled()
        ' An application-specific remark the user enabled stays enabled only when it targets at
        ' least one application, directly or through a group. Example: no direct applications and
        ' two groups holding 0 and 3 applications gives True.
        If _type = RemarkType.ApplicationSpecific AndAlso _enabledUserChoice Then
            _enabled = False

            If _applications IsNot Nothing AndAlso _applications.Count > 0 Then
                _enabled = True
                Return
            End If

            If _applicationGroups IsNot Nothing AndAlso _applicationGroups.Count > 0 Then
                For Each groupItem As ApplicationGroup In _applicationGroups.Values
                    If groupItem.Applications.Count > 0 Then
                        _enabled = True
                        Return
                    End If
                Next
            End If
        Else
            ' Every other case, including a user choice of False, copies the user's choice
            ' unchanged.
            _enabled = _enabledUserChoice
        End If
    End Sub

    Private Sub MarkRemarkGroup()
        ' New remarks are skipped. Stored ones flag their group for publication when
        ' ImpactsPublication(False) says the change is relevant, which requires a non-Nothing
        ' group.
        If _persistenceStatus <> PersistenceStatus.[New] AndAlso ImpactsPublication(False) Then
            _remarkGroup.MarkAsPendingForPublication()
        End If
    End Sub

    ''' <summary>
    ''' Does not inspect the sender. Any warning change is recorded and requests publication.
    ''' </summary>
    Private Sub WarningChanged(ByVal sender As IPersistenceStatus)
        _modifiedProperties.Add(RemarkProperty.EarlyWarning)
        MarkAsModified()
        SetPublicationNeed()
    End Sub

    ''' <summary>
    ''' Does not inspect the sender. Any status update change is recorded and requests publication.
    ''' </summary>
    Private Sub StatusUpdateChanged(ByVal sender As IPersistenceStatus)
        _modifiedProperties.Add(RemarkProperty.StatusUpdate)
        MarkAsModified()
        SetPublicationNeed()
    End Sub

    ''' <summary>
    ''' Two independent checks. One event can satisfy both, and then both groups of tracking calls
    ''' run.
    ''' </summary>
    Private Sub ApplicationsChanged(ByVal sender As IPersistenceStatus)
        Dim collection As ApplicationCollection = DirectCast(sender, ApplicationCollection)

        ' Adding or removing an application can change the effective enabled state, so SetEnabled
        ' runs before publication is requested.
        If collection.AddedItems.Any OrElse collection.RemovedItems.Any Then
            SetEnabled()
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.Applications)
            MarkAsModified()
        End If

        ' An edited application counts only when it reports NeedsPublication itself. Other edits
        ' are ignored here.
        If collection.ModifiedItems.Any(Function(kv) kv.NeedsPublication) Then
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.Applications)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Group changes are recorded under RemarkProperty.Applications, the same property used for
    ''' direct applications.
    ''' </summary>
    Private Sub ApplicationGroupsChanged(ByVal sender As IPersistenceStatus)
        Dim collection As ApplicationGroupCollection = DirectCast(sender, ApplicationGroupCollection)

        ' Adding or removing a group can make an application-specific remark enabled or disabled,
        ' so the enabled state is recomputed.
        If collection.AddedItems.Any OrElse collection.RemovedItems.Any Then
            SetEnabled()
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.Applications)
            MarkAsModified()
        End If

        If collection.ModifiedItems.Any(Function(kv) kv.NeedsPublication) Then
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.Applications)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Restriction edits never touch the enabled state. The handler only records the change and
    ''' requests publication.
    ''' </summary>
    Private Sub NetworkChanged(ByVal sender As IPersistenceStatus)
        Dim collection As RestrictionCollection(Of NetworkPoolEntity) = DirectCast(sender, RestrictionCollection(Of NetworkPoolEntity))

        ' Modified entries are cast to INeedPublication, so an entry that reports no need for
        ' publication does not count.
        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse
            collection.ModifiedItems.Any(Function(kv) DirectCast(kv, INeedPublication).NeedsPublication) Then
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.NetworkRestrictions)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as NetworkChanged, recorded as DirectoryServiceObjectRestrictions.
    ''' </summary>
    Private Sub DirectoryServiceObjectChanged(ByVal sender As IPersistenceStatus)
        Dim collection As RestrictionCollection(Of DirectoryService.Entity) = DirectCast(sender, RestrictionCollection(Of DirectoryService.Entity))

        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse
            collection.ModifiedItems.Any(Function(kv) DirectCast(kv, INeedPublication).NeedsPublication) Then
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.DirectoryServiceObjectRestrictions)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as NetworkChanged, recorded as DirectoryServiceAttributeRestrictions.
    ''' </summary>
    Private Sub DirectoryServiceAttributeChanged(ByVal sender As IPersistenceStatus)
        Dim collection As RestrictionCollection(Of AttributePoolEntity) = DirectCast(sender, RestrictionCollection(Of AttributePoolEntity))

        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse
            collection.ModifiedItems.Any(Function(kv) DirectCast(kv, INeedPublication).NeedsPublication) Then
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.DirectoryServiceAttributeRestrictions)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Same rule as NetworkChanged, recorded as RegistryRestrictions.
    ''' </summary>
    Private Sub RegistryChanged(ByVal sender As IPersistenceStatus)
        Dim collection As RestrictionCollection(Of RegistryPoolEntity) = DirectCast(sender, RestrictionCollection(Of RegistryPoolEntity))

        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse
            collection.ModifiedItems.Any(Function(kv) DirectCast(kv, INeedPublication).NeedsPublication) Then
            SetPublicationNeed()
            _modifiedProperties.Add(RemarkProperty.RegistryRestrictions)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Any add, remove or edit counts, with no NeedsPublication filter. No publication is
    ''' requested, so changing recipients alone does not republish the remark.
    ''' </summary>
    Private Sub EmailRecipientsChanged(ByVal sender As IPersistenceStatus)
        Dim collection As EmailPoolEntityCollection = DirectCast(sender, EmailPoolEntityCollection)

        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse collection.ModifiedItems.Any Then
            _modifiedProperties.Add(RemarkProperty.ExternalRecipients)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors EmailRecipientsChanged, under the shared ExternalRecipients property.
    ''' </summary>
    Private Sub TeamsRecipientsChanged(ByVal sender As IPersistenceStatus)
        Dim collection As MicrosoftTeamsPoolEntityCollection = DirectCast(sender, MicrosoftTeamsPoolEntityCollection)

        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse collection.ModifiedItems.Any Then
            _modifiedProperties.Add(RemarkProperty.ExternalRecipients)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Records any tag change as RemarkProperty.Tags, without requesting publication.
    ''' </summary>
    Private Sub TagsChanged(ByVal sender As IPersistenceStatus)
        Dim collection As TagsCollection = DirectCast(sender, TagsCollection)

        If collection.AddedItems.Any OrElse collection.RemovedItems.Any OrElse collection.ModifiedItems.Any Then
            _modifiedProperties.Add(RemarkProperty.Tags)
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Builds a second Remark. With isClone it keeps Id, LastUpdate, LastPublicationDate and
    ''' ModificationDate. Otherwise it gets a new Guid, no last update or publication date, and the
    ''' current time as modification date.
    ''' </summary>
    Private Function Copy(ByVal remarkGroup As RemarkGroup, ByVal isClone As Boolean, Optional ByVal remarkPropertiesToSkip As RemarkPropertyCollection = Nothing) As Remark
        If remarkPropertiesToSkip Is Nothing Then
            ' Nothing means no properties are skipped.
            remarkPropertiesToSkip = RemarkPropertyCollection.NoProperties
        End If

        If remarkGroup Is Nothing Then
            ' Without a target group the copy stays in this remark's group. For the non-clone
            ' path, RequiredConfirmation is then taken from that group and not from this remark.
            remarkGroup = Me.RemarkGroup
        End If

        ' The object initializer goes through the new remark's setters. Each value that differs
        ' from the field defaults is recorded as a change on the new remark.
        Dim newRemark As New Remark(If(isClone, Id, Guid.NewGuid), remarkGroup) With {
            .Enabled = Enabled,
            .Type = Type,
            .PresentationType = PresentationType,
            .AutoClose = AutoClose,
            .WarnOnceOnly = WarnOnceOnly,
            .TimeSpecification = TimeSpecification,
            .StartTime = StartTime,
            .EndTime = EndTime,
            .ShowStartTime = ShowStartTime,
            .ShowEndTime = ShowEndTime,
            .KillType = KillType,
            .IgnoreGlobalRestrictions = IgnoreGlobalRestrictions,
            .ShowOnlyOncePerApplication = ShowOnlyOncePerApplication,
            .Notice = Notice,
            .RequiredConfirmation = If(isClone OrElse remarkGroup Is Nothing, RequiredConfirmation, remarkGroup.RequiredConfirmation),
            .IncludeInWebOutput = IncludeInWebOutput,
            .ExternalId = If(remarkPropertiesToSkip.Contains(RemarkProperty.ExternalId), String.Empty, ExternalId),
            .Origin = If(remarkPropertiesToSkip.Contains(RemarkProperty.Origin), String.Empty, Origin),
            .ContentType = ContentType,
            .InsertionDuration = InsertionDuration,
            .FullscreenCountdown = FullscreenCountdown,
            .LastUpdate = If(isClone, LastUpdate, Nothing),
            .LastPublicationDate = If(isClone, LastPublicationDate, Nothing),
            .ModificationDate = If(isClone, ModificationDate, DateTime.Now)}

        ' Reason and message are cloned and not shared, so editing the new remark's texts leaves
        ' this remark's texts alone.
        newRemark.SetReason(DirectCast(Reason.Clone, MultilingualString))
        newRemark.SetMessage(DirectCast(Message.Clone, MultilingualString))

        If ResolveMessage IsNot Nothing Then
            ' A clone gets Clone of the resolve message and a copy gets Copy. The new instance
            ' goes through the setter, so it is recorded as a change.
            newRemark.ResolveMessage = DirectCast(If(isClone, ResolveMessage.Clone, ResolveMessage.Copy), ResolveMessage)
        End If

        ' Warnings and status updates are duplicated in the same way: Clone for a clone, Copy
        ' otherwise.
        For Each warningItem As Warning In Warnings.Values
            If isClone Then
                newRemark.Warnings.Add(DirectCast(warningItem.Clone, Warning))
            Else
                newRemark.Warnings.Add(warningItem.Copy)
            End If
        Next

        For Each statusUpdateItem As StatusUpdate In StatusUpdates.Values
            If isClone Then
                newRemark.StatusUpdates.Add(DirectCast(statusUpdateItem.Clone, StatusUpdate))
            Else
                newRemark.StatusUpdates.Add(statusUpdateItem.Copy)
            End If
        Next

        ' Applications, application groups and recipients are passed to the new collections
        ' directly, without Clone or Copy.
        For Each applicationItem As Application In Applications.Values
            newRemark.Applications.Add(applicationItem)
        Next

        For Each applicationGroupItem As ApplicationGroup In ApplicationGroups.Values
            newRemark.ApplicationGroups.Add(applicationGroupItem)
        Next

        For Each networkRestriction As Restriction(Of NetworkPoolEntity) In NetworkRestrictions.Values
            ' Network restrictions are added without duplication, keyed by the ID of the
            ' restricted entity.
            newRemark.NetworkRestrictions.Add(networkRestriction.Value.ID, networkRestriction)
        Next

        ' Directory service object restrictions are duplicated, with Clone for a clone and Copy
        ' otherwise, before being keyed by entity ID.
        For Each directoryServiceObjectRestriction As Restriction(Of DirectoryService.Entity) In DirectoryServiceObjectRestrictions.Values
            Dim restrictionCopy As Restriction(Of DirectoryService.Entity) = Nothing
            If isClone Then
                restrictionCopy = directoryServiceObjectRestriction.Clone
            Else
                restrictionCopy = directoryServiceObjectRestriction.Copy
            End If
            newRemark.DirectoryServiceObjectRestrictions.Add(restrictionCopy.Value.ID, restrictionCopy)
        Next

        ' Attribute restrictions follow the same clone-or-copy rule as the directory service
        ' objects.
        For Each directoryServiceAttributeRestriction As Restriction(Of AttributePoolEntity) In DirectoryServiceAttributeRestrictions.Values
            Dim restrictionCopy As Restriction(Of AttributePoolEntity) = Nothing
            If isClone Then
                restrictionCopy = directoryServiceAttributeRestriction.Clone
            Else
                restrictionCopy = directoryServiceAttributeRestriction.Copy
            End If
            newRemark.DirectoryServiceAttributeRestrictions.Add(restrictionCopy.Value.ID, restrictionCopy)
        Next

        For Each registryRestriction As Restriction(Of RegistryPoolEntity) In RegistryRestrictions.Values
            ' Registry restrictions are added without duplication, like the network restrictions.
            newRemark.RegistryRestrictions.Add(registryRestriction.Value.ID, registryRestriction)
        Next

        For Each emailRecipient As EmailPoolEntity In EmailRecipients.Values
            newRemark.EmailRecipients.Add(emailRecipient)
        Next

        For Each teamsRecipient As MicrosoftTeamsPoolEntity In MicrosoftTeamsRecipients.Values
            newRemark.MicrosoftTeamsRecipients.Add(teamsRecipient)
        Next

        ' Tags are added with ObjectSource.Loaded, unlike the other collections of the new
        ' remark.
        For Each tagItem As Tag In Tags.Values.OfType(Of Tag)
            ' Tags use Copy in both clone and copy mode.
            newRemark.Tags.Add(tagItem.Copy, ObjectSource.Loaded)
        Next

        Return newRemark
    End Function

#End Region

#Region " Public shared methods "

    ''' <summary>
    ''' The caller chooses the id. Defaults are applied after construction, so the remark starts in
    ''' the new state with an empty change set.
    ''' </summary>
    Public Shared Function CreateRemark(ByVal id As Guid, ByVal remarkGroup As RemarkGroup) As Remark
        Dim newRemark As New Remark(id, remarkGroup)

        newRemark.SetDefaultValues()

        Return newRemark
    End Function

    ''' <summary>
    ''' Earliest moment any part of the remark is shown. Example: start 10:00, an offset warning of
    ''' 30 minutes (09:30) and a date warning at 09:00 give 09:00. Nothing or an empty list returns
    ''' the start time. The result is not capped at the start time.
    ''' </summary>
    Public Shared Function GetEarliestFragmentStartTime(ByVal remarkStartTime As DateTime, ByVal warnings As List(Of Warning)) As DateTime
        If warnings IsNot Nothing AndAlso warnings.Any Then
            Return warnings.Min(Function(currentWarning)
                                    If currentWarning.Time.Type = WarningTime.TimeType.Date Then
                                        Return DirectCast(currentWarning.Time, WarningTimeDate).Value
                                    Else
                                        ' Offset warnings count whole minutes before the remark
                                        ' start.
                                        Dim offset As Integer = DirectCast(currentWarning.Time, WarningTimeOffset).Value
                                        Return remarkStartTime.Subtract(New TimeSpan(0, offset, 0))
                                    End If
                                End Function)
        Else
            Return remarkStartTime
        End If
    End Function

    Public Shared Function Convert(mobileRemark As MobileRemark, remarkGroup As RemarkGroup) As Remark
        ' Starts from CreateRemark, so every field not copied below keeps the defaults, such as
        ' Fullscreen presentation and AutoClose.
        Dim newRemark As Remark = CreateRemark(Guid.NewGuid, remarkGroup)
        newRemark.Type = RemarkType.General
        newRemark.Enabled = mobileRemark.Enabled
        newRemark.TimeSpecification = mobileRemark.TimeSpecification
        newRemark.StartTime = mobileRemark.StartTime
        newRemark.EndTime = mobileRemark.EndTime
        newRemark.ShowStartTime = mobileRemark.ShowStartTime
        newRemark.ShowEndTime = mobileRemark.ShowEndTime
        newRemark.Notice = mobileRemark.Notice
        ' The confirmation requirement comes from the target group, not from the mobile remark.
        newRemark.RequiredConfirmation = If(remarkGroup IsNot Nothing, remarkGroup.RequiredConfirmation, ConfirmationType.None)
        newRemark.IncludeInWebOutput = mobileRemark.IncludeInWebOutput
        newRemark.ContentType = mobileRemark.ContentType
        newRemark.SetReason(DirectCast(mobileRemark.Reason.Clone, MultilingualString))
        newRemark.SetMessage(DirectCast(mobileRemark.Message.Clone, MultilingualString))

        If mobileRemark.ResolveMessage IsNot Nothing Then
            Dim resolveMessageCopy As MobileResolveMessage = CType(mobileRemark.ResolveMessage.Clone, MobileResolveMessage)
            ' The new resolve message takes the new remark's PresentationType, which is the
            ' default set by CreateRemark.
            newRemark.ResolveMessage = New ResolveMessage(resolveMessageCopy.DisplayDuration, newRemark.PresentationType, resolveMessageCopy.Content, resolveMessageCopy.StartTime, resolveMessageCopy.ContentType)
        End If


        ' Only the newest mobile status update, by CreationDate, is carried over. Its time is set
        ' to the new remark's start.
        If (mobileRemark.StatusUpdates.Any()) Then

            Dim mobileStatusUpdates As MobileStatusUpdateCollection = mobileRemark.StatusUpdates

            Dim firstMobileStatusUpdate = mobileStatusUpdates.OrderByDescending(Function(statusUpdate) statusUpdate.Value.CreationDate).First()

            Dim statusUpdateCopy = DirectCast(firstMobileStatusUpdate.Value.Clone(), MobileStatusUpdate)


            Dim updateTime As New StatusUpdateTimeDate(newRemark.StartTime)

            newRemark.StatusUpdates.Add(New StatusUpdate(Guid.NewGuid, updateTime, newRemark.PresentationType, statusUpdateCopy.Message))
        End If

        ' Tags are added with the default source, so they count as edits of the new remark.
        If mobileRemark.Tags.Any Then
            For Each tagItem As Tag In mobileRemark.Tags.Values.OfType(Of Tag)
                newRemark.Tags.Add(tagItem.Copy)
            Next
        End If

        Return newRemark
    End Function

    ''' <summary>
    ''' Validates the remark settings and returns the first validation error found, or Nothing if the settings are valid.
    ''' </summary>
    Public Shared Function Validate(
        ByVal startTime As DateTime,
        ByVal endTime As DateTime,
        ByVal reason As MultilingualString,
        ByVal message As MultilingualString,
        ByVal presentationType As PresentationType,
        ByVal shouldHaveEarlyWarnings As Boolean,
        ByVal warnings As List(Of Warning),
        ByVal shouldHaveStatusUpdates As Boolean,
        ByVal statusUpdates As List(Of StatusUpdate),
        ByVal shouldHaveResolveMessage As Boolean,
        ByVal resolveMessageDisplayDuration As Integer,
        ByVal resolveMessagePresentationType As PresentationType,
        ByVal resolveMessageStartTimeType As Nullable(Of ResolveMessageTime.TimeType),
        ByVal resolveMessageStartTime As Nullable(Of DateTime),
        ByVal shouldResolveMessageHaveMessage As Boolean,
        ByVal resolveMessageMessage As MultilingualString,
        ByVal shouldHaveApplicationRestrictions As Boolean,
        ByVal applications As List(Of Application),
        ByVal applicationGroups As List(Of ApplicationGroup),
        ByVal shouldHaveNetworkRestrictions As Boolean,
        ByVal networkPoolEntities As Dictionary(Of Guid, Restriction(Of NetworkPoolEntity)),
        ByVal shouldHaveDirectoryServiceObjectRestrictions As Boolean,
        ByVal directoryServiceObjects As List(Of Restriction(Of DirectoryService.Entity)),
        ByVal shouldHaveDirectoryServiceAttributeRestrictions As Boolean,
        ByVal directoryServiceAttributes As List(Of Restriction(Of AttributePoolEntity)),
        ByVal shouldHaveRegistryRestrictions As Boolean,
        ByVal registryPoolEntities As List(Of Restriction(Of RegistryPoolEntity)),
        ByVal shouldHaveExternalRecipients As Boolean,
        ByVal emailRecipients As List(Of EmailPoolEntity),
        ByVal microsoftTeamsRecipients As List(Of MicrosoftTeamsPoolEntity),
        ByVal enabled As Boolean,
        Optional ByVal isTemplate As Boolean = False) _
        As ValidationError(Of RemarkValidationErrorType)

        ' Checks run in a fixed order and the first failure is returned, so a caller sees one
        ' error at a time. A start after the end is rejected for every remark. Equal times are
        ' rejected unless isTemplate is set.
        If startTime > endTime Then
            ' Start time after end time
            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StartTimeAfterEndTime}
        ElseIf (Not isTemplate) AndAlso (startTime = endTime) Then
            ' Start time equals end time
            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StartTimeAndEndTimeEqual}
        End If

        ' A template may leave the reason fully empty. It fails only when localizations have text
        ' but the default is blank, or when the default is filled and some localization is blank.
        If isTemplate Then
            If String.IsNullOrWhiteSpace(reason.Default) AndAlso reason.Localizations.Values.Any(Function(currentLocalization) Not String.IsNullOrWhiteSpace(currentLocalization.Value)) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ReasonMissingDefaultLocalization}
            End If

            If Not String.IsNullOrWhiteSpace(reason.Default) Then
                ' Reason missing translation (Missing one localization of the reason set in default language)
                For Each currentLocalization As LocalizedString In reason.Localizations.Values
                    If String.IsNullOrWhiteSpace(currentLocalization.Value) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ReasonMissingLocalization, .Item = currentLocalization, .ItemType = currentLocalization.GetType()}
                    End If
                Next
            End If
        Else
            ' Reason has no default value
            If String.IsNullOrWhiteSpace(reason.Default) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ReasonMissingDefaultLocalization}
            End If

            ' Reason missing translation (Missing one localization of the reason set in default language)
            For Each currentLocalization As LocalizedString In reason.Localizations.Values
                If String.IsNullOrWhiteSpace(currentLocalization.Value) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ReasonMissingLocalization, .Item = currentLocalization, .ItemType = currentLocalization.GetType()}
                End If
            Next
        End If

        ' Template message rules mirror the reason rules, plus a VariableParser check. An invalid
        ' variable in the default is reported without a culture, and one in a localization with
        ' that localization's culture.
        If isTemplate Then
            If String.IsNullOrWhiteSpace(message.Default) AndAlso message.Localizations.Values.Any(Function(currentLocalization) Not String.IsNullOrWhiteSpace(currentLocalization.Value)) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageMissingDefaultLocalization}
            End If

            If Not String.IsNullOrWhiteSpace(message.Default) Then
                ' Message localization contains an invalid variable
                Dim parseResults As List(Of VariableParseResult) = VariableParser.Parse(message.Default)

                If parseResults.Any(Function(result) Not result.IsValid) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageLocalizationContainsInvalidVariable}
                End If
            End If

            If Not String.IsNullOrWhiteSpace(message.Default) Then
                ' Message missing translation (Missing one localization of the message set in default language)
                For Each currentLocalization As LocalizedString In message.Localizations.Values
                    If String.IsNullOrWhiteSpace(currentLocalization.Value) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageMissingLocalization, .Item = currentLocalization, .ItemType = currentLocalization.GetType()}
                    End If

                    ' Message localization contains an invalid variable
                    Dim parseResults As List(Of VariableParseResult) = VariableParser.Parse(currentLocalization.Value)

                    If parseResults.Any(Function(result) Not result.IsValid) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageLocalizationContainsInvalidVariable, .Culture = currentLocalization.Culture}
                    End If
                Next
            End If
        Else
            ' Message has no default value
            If String.IsNullOrWhiteSpace(message.Default) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageMissingDefaultLocalization}
            End If

            ' Message localization contains an invalid variable
            Dim parseResults As List(Of VariableParseResult) = VariableParser.Parse(message.Default)

            If parseResults.Any(Function(result) Not result.IsValid) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageLocalizationContainsInvalidVariable}
            End If

            ' Message missing translation (Missing one localization of the message set in default language)
            For Each currentLocalization As LocalizedString In message.Localizations.Values
                If String.IsNullOrWhiteSpace(currentLocalization.Value) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageMissingLocalization, .Item = currentLocalization, .ItemType = currentLocalization.GetType()}
                End If

                ' Message localization contains an invalid variable
                parseResults = VariableParser.Parse(currentLocalization.Value)

                If parseResults.Any(Function(result) Not result.IsValid) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.MessageLocalizationContainsInvalidVariable, .Culture = currentLocalization.Culture}
                End If
            Next

        End If

        ' PresentationType.None is treated as unset and rejected.
        If presentationType = PresentationType.None Then
            ' Presentation type unknown or not defined
            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.PresentationTypeInvalid}
        End If

        ' The warnings list must not be Nothing when shouldHaveEarlyWarnings is True, because Any
        ' is called on it directly.
        If shouldHaveEarlyWarnings Then
            ' Warnings
            If Not warnings.Any Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningsMissing}
            Else
                For Each warningItem As Warning In warnings
                    ' Warning time after start time
                    If warningItem.Time.Type = WarningTime.TimeType.Date Then
                        Dim warningDate As DateTime = DirectCast(warningItem.Time, WarningTimeDate).Value

                        If warningDate >= startTime Then
                            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningTimeAfterStartTime, .Item = warningItem, .ItemType = warningItem.GetType()}
                        End If
                    ElseIf warningItem.Time.Type = WarningTime.TimeType.Offset Then
                        ' Example: start 10:00 and offset 15 gives 09:45, which passes. An offset
                        ' of 0 or less gives a time at or after the start and is rejected.
                        Dim minutesBefore As Integer = DirectCast(warningItem.Time, WarningTimeOffset).Value
                        Dim warningDate As DateTime = startTime.Subtract(New TimeSpan(0, minutesBefore, 0))

                        If warningDate >= startTime Then
                            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningTimeAfterStartTime, .Item = warningItem, .ItemType = warningItem.GetType()}
                        End If
                    End If

                    ' Warning missing default message
                    If String.IsNullOrWhiteSpace(warningItem.Message.Default) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningMessageMissingDefaultLocalization, .Item = warningItem, .ItemType = warningItem.GetType()}
                    End If

                    ' Warning message missing translation (Missing one localization of the message)
                    Dim missingCultures As IEnumerable(Of CultureInfo) = reason.AvailableCultures.Except(warningItem.Message.AvailableCultures)
                    If missingCultures.Count > 0 Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningMessageMissingLocalization, .Item = warningItem, .ItemType = warningItem.GetType(), .Culture = missingCultures.First}
                    End If

                    For Each messageLocalization As LocalizedString In warningItem.Message.Localizations.Values
                        If String.IsNullOrWhiteSpace(messageLocalization.Value) Then
                            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningMessageMissingLocalization, .Item = warningItem, .ItemType = warningItem.GetType(), .Culture = messageLocalization.Culture}
                        End If
                    Next

                    ' This error carries no Item, unlike the other warning errors.
                    If warningItem.PresentationType = PresentationType.None Then
                        ' Warning presentation type unknown or not defined
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.WarningPresentationTypeInvalid}
                    End If
                Next
            End If
        End If

        ' Status updates must fall strictly inside the window. With start 10:00 and end 12:00,
        ' offsets 0 and 120 are rejected and 60 passes.
        If shouldHaveStatusUpdates Then
            ' Status updates
            If Not statusUpdates.Any Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdatesMissing}
            Else
                For Each statusUpdateItem As StatusUpdate In statusUpdates
                    ' Status update time not after start time or not before end time
                    If statusUpdateItem.Time.Type = StatusUpdateTime.TimeType.Offset Then
                        Dim minutesAfterStartTime As Integer = DirectCast(statusUpdateItem.Time, StatusUpdateTimeOffset).Value
                        Dim updateDate As DateTime = startTime.AddMinutes(minutesAfterStartTime)

                        If updateDate <= startTime OrElse updateDate >= endTime Then
                            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdateTimeInvalid, .Item = statusUpdateItem, .ItemType = statusUpdateItem.GetType()}
                        End If
                    ElseIf statusUpdateItem.Time.Type = StatusUpdateTime.TimeType.Date Then
                        Dim updateDate As DateTime = DirectCast(statusUpdateItem.Time, StatusUpdateTimeDate).Value

                        If updateDate <= startTime OrElse updateDate >= endTime Then
                            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdateTimeInvalid, .Item = statusUpdateItem, .ItemType = statusUpdateItem.GetType()}
                        End If
                    End If

                    ' Status update missing default message
                    If String.IsNullOrWhiteSpace(statusUpdateItem.Message.Default) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdateMessageMissingDefaultLocalization, .Item = statusUpdateItem, .ItemType = statusUpdateItem.GetType()}
                    End If

                    ' Status update message missing translation (Missing one localization of the message)
                    Dim missingCultures As IEnumerable(Of CultureInfo) = reason.AvailableCultures.Except(statusUpdateItem.Message.AvailableCultures)
                    If missingCultures.Count > 0 Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdateMessageMissingLocalization, .Item = statusUpdateItem, .ItemType = statusUpdateItem.GetType(), .Culture = missingCultures.First}
                    End If

                    For Each messageLocalization As LocalizedString In statusUpdateItem.Message.Localizations.Values
                        If String.IsNullOrWhiteSpace(messageLocalization.Value) Then
                            Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdateMessageMissingLocalization, .Item = statusUpdateItem, .ItemType = statusUpdateItem.GetType(), .Culture = messageLocalization.Culture}
                        End If
                    Next

                    ' Status update presentation type unknown or not defined
                    If statusUpdateItem.PresentationType = PresentationType.None Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.StatusUpdatePresentationTypeInvalid}
                    End If
                Next
            End If
        End If


        ' The resolve message needs a display duration of at least 1, a presentation type and a
        ' start time type. A SpecificDate start needs a date inside the allowed range.
        If shouldHaveResolveMessage Then
            If resolveMessageDisplayDuration <= 0 Then
                ' Resolve message display duration cannot be smaller than 1
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageDisplayDurationInvalid}
            End If

            ' Resolve message presentation type unknown or not defined
            If resolveMessagePresentationType = PresentationType.None Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessagePresentationTypeInvalid}
            End If

            If Not resolveMessageStartTimeType.HasValue Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageMissingStartTimeType}
            End If

            ' Resolve message start time not specified
            If resolveMessageStartTime Is Nothing AndAlso resolveMessageStartTimeType = ResolveMessageTime.TimeType.SpecificDate Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageMissingStartTime}
            End If

            ' The .Value access is reached only when the start time type is SpecificDate, and the
            ' check just above has already returned for a missing date in that case.
            If resolveMessageStartTimeType = ResolveMessageTime.TimeType.SpecificDate AndAlso resolveMessageStartTime.Value > endTime Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageStartTimeAfterRemarkEndTime}
            End If

            ' Example: start 10:00 with an earliest warning at 09:30 rejects a resolve start at
            ' 09:15. The warnings list is used here even when shouldHaveEarlyWarnings is False.
            If resolveMessageStartTimeType = ResolveMessageTime.TimeType.SpecificDate AndAlso resolveMessageStartTime.Value < GetEarliestFragmentStartTime(startTime, warnings) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageStartTimeBeforeFirstRemarkFragmentStartTime}
            End If

            ' Resolve message text follows the message rules: a default, valid variables, the
            ' reason's cultures, and non-blank localizations.
            If shouldResolveMessageHaveMessage Then
                If String.IsNullOrWhiteSpace(resolveMessageMessage.Default) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageMessageMissingDefaultLocalization}
                End If

                ' Message localization contains an invalid variable
                Dim parseResults As List(Of VariableParseResult) = VariableParser.Parse(resolveMessageMessage.Default)

                If parseResults.Any(Function(result) Not result.IsValid) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageLocalizationContainsInvalidVariable}
                End If

                ' Resolve message message missing translation (Missing one localization of the message set in default language)
                Dim missingCultures As IEnumerable(Of CultureInfo) = reason.AvailableCultures.Except(resolveMessageMessage.AvailableCultures)
                If missingCultures.Count > 0 Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageMessageMissingLocalization, .Culture = missingCultures.First}
                End If

                For Each messageLocalization As LocalizedString In resolveMessageMessage.Localizations.Values
                    If String.IsNullOrWhiteSpace(messageLocalization.Value) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageMessageMissingLocalization, .Culture = messageLocalization.Culture}
                    End If

                    ' Message localization contains an invalid variable
                    parseResults = VariableParser.Parse(messageLocalization.Value)

                    If parseResults.Any(Function(result) Not result.IsValid) Then
                        Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ResolveMessageLocalizationContainsInvalidVariable, .Culture = messageLocalization.Culture}
                    End If
                Next
            End If
        End If


        ' At least one application or group is required. When the remark is enabled and uses
        ' groups alone, one group must hold applications, which is the same rule SetEnabled
        ' applies.
        If shouldHaveApplicationRestrictions Then
            ' Application restrictions
            If Not applications.Any AndAlso Not applicationGroups.Any Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ApplicationRestrictionMissing}
            End If

            If enabled AndAlso Not applications.Any Then
                ' If the remark is enabled and no application is selected, ensure at least one selected application group contains applications
                If Not applicationGroups.Any(Function(applicationGroup) applicationGroup.Applications.Count > 0) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NoApplicationGroupWithApplication}
                End If
            End If
        End If


        If shouldHaveNetworkRestrictions Then
            If Not networkPoolEntities.Any() Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NetworkRestrictionMissing}
            End If

            ' Fails only when every entry is an empty AddressGroup. A single non-group entry, or a
            ' group with addresses, passes.
            If networkPoolEntities.All(Function(networkEntity) TypeOf networkEntity.Value.Value Is AddressGroup AndAlso CType(networkEntity.Value.Value, AddressGroup).IsEmpty) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NoNetworkGroupWithNetworkObjects}
            End If
        End If

        ' Only presence is checked. There is no content check as for the other restriction kinds.
        If shouldHaveDirectoryServiceObjectRestrictions Then
            If Not directoryServiceObjects.Any Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.DirectoryServiceObjectRestrictionMissing}
            End If
        End If

        If shouldHaveDirectoryServiceAttributeRestrictions Then
            If Not directoryServiceAttributes.Any Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.DirectoryServiceAttributeRestrictionMissing}
            End If

            ' Fails when every attribute entry is an AttributeGroup without attributes.
            If directoryServiceAttributes.All(Function(attribute) TypeOf attribute.Value Is AttributeGroup AndAlso Not (CType(attribute.Value, AttributeGroup).Attributes.Any)) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NoDirectoryServiceAttributeGroupWithAttributes}
            End If
        End If

        If shouldHaveRegistryRestrictions Then
            If Not registryPoolEntities.Any Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.RegistryRestrictionMissing}
            End If

            ' Fails when every registry entry is a RegistryGroup without entries.
            If registryPoolEntities.All(Function(registryEntity) TypeOf registryEntity.Value Is RegistryGroup AndAlso Not (CType(registryEntity.Value, RegistryGroup).RegistryEntries.Any)) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NoRegistryGroupWithRegistryEntries}
            End If
        End If

        If shouldHaveExternalRecipients Then
            ' Either list may be Nothing. At least one recipient in the two lists together is
            ' required.
            If (emailRecipients Is Nothing OrElse Not emailRecipients.Any) AndAlso
               (microsoftTeamsRecipients Is Nothing OrElse Not microsoftTeamsRecipients.Any) Then
                Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.ExternalRecipientsMissing}
            End If

            If emailRecipients IsNot Nothing AndAlso emailRecipients.Any Then
                ' Each non-empty list is rejected when it consists solely of empty groups, checked
                ' separately for e-mail and Teams.
                If emailRecipients.All(Function(recipient) TypeOf recipient Is EmailAddressGroup AndAlso Not (CType(recipient, EmailAddressGroup).Addresses.Any)) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NoEmailRecipientGroupWithRecipients}
                End If
            End If

            If microsoftTeamsRecipients IsNot Nothing AndAlso microsoftTeamsRecipients.Any Then
                If microsoftTeamsRecipients.All(Function(recipient) TypeOf recipient Is MicrosoftTeamsGroup AndAlso Not (CType(recipient, MicrosoftTeamsGroup).TeamsChannels.Any)) Then
                    Return New ValidationError(Of RemarkValidationErrorType) With {.Error = RemarkValidationErrorType.NoMicrosoftTeamsGroupWithChannels}
                End If
            End If

        End If

        ' Nothing signals that no rule failed.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when either side is Nothing. Otherwise it returns the set of properties
    ''' whose values differ. Collections and texts are compared with Object.Equals, so they use
    ''' whatever equality those types define.
    ''' </summary>
    Public Shared Function GetDiff(ByVal remark1 As Remark, ByVal remark2 As Remark) As RemarkPropertyCollection
        If remark1 Is Nothing OrElse remark2 Is Nothing Then
            Return Nothing
        End If

        Dim differences As New RemarkPropertyCollection

        If remark1.StartTime <> remark2.StartTime Then
            differences.Add(RemarkProperty.StartTime)
        End If
        If remark1.EndTime <> remark2.EndTime Then
            differences.Add(RemarkProperty.EndTime)
        End If
        If Not Object.Equals(remark1.Reason, remark2.Reason) Then
            differences.Add(RemarkProperty.Reason)
        End If
        If Not Object.Equals(remark1.Message, remark2.Message) Then
            differences.Add(RemarkProperty.Message)
        End If
        If Not Object.Equals(remark1.Warnings, remark2.Warnings) Then
            differences.Add(RemarkProperty.EarlyWarning)
        End If
        If Not Object.Equals(remark1.StatusUpdates, remark2.StatusUpdates) Then
            differences.Add(RemarkProperty.StatusUpdate)
        End If
        If Not Object.Equals(remark1.ResolveMessage, remark2.ResolveMessage) Then
            differences.Add(RemarkProperty.ResolveMessage)
        End If
        ' Applications and application groups both map to RemarkProperty.Applications, and e-mail
        ' and Teams recipients both map to ExternalRecipients.
        If Not Object.Equals(remark1.Applications, remark2.Applications) Then
            differences.Add(RemarkProperty.Applications)
        End If
        If Not Object.Equals(remark1.ApplicationGroups, remark2.ApplicationGroups) Then
            differences.Add(RemarkProperty.Applications)
        End If
        If Not Object.Equals(remark1.NetworkRestrictions, remark2.NetworkRestrictions) Then
            differences.Add(RemarkProperty.NetworkRestrictions)
        End If
        If Not Object.Equals(remark1.DirectoryServiceObjectRestrictions, remark2.DirectoryServiceObjectRestrictions) Then
            differences.Add(RemarkProperty.DirectoryServiceObjectRestrictions)
        End If
        If Not Object.Equals(remark1.DirectoryServiceAttributeRestrictions, remark2.DirectoryServiceAttributeRestrictions) Then
            differences.Add(RemarkProperty.DirectoryServiceAttributeRestrictions)
        End If
        If Not Object.Equals(remark1.EmailRecipients, remark2.EmailRecipients) Then
            differences.Add(RemarkProperty.ExternalRecipients)
        End If
        If Not Object.Equals(remark1.ExternalId, remark2.ExternalId) Then
            differences.Add(RemarkProperty.ExternalId)
        End If
        If Not Object.Equals(remark1.Origin, remark2.Origin) Then
            differences.Add(RemarkProperty.Origin)
        End If
        If Not Object.Equals(remark1.Enabled, remark2.Enabled) Then
            differences.Add(RemarkProperty.Enabled)
        End If
        If Not Object.Equals(remark1.IncludeInWebOutput, remark2.IncludeInWebOutput) Then
            differences.Add(RemarkProperty.IncludeInWebOutput)
        End If
        If Not Object.Equals(remark1.PresentationType, remark2.PresentationType) Then
            differences.Add(RemarkProperty.PresentationType)
        End If
        If Not Object.Equals(remark1.AutoClose, remark2.AutoClose) Then
            differences.Add(RemarkProperty.AutoClose)
        End If
        If Not Object.Equals(remark1.WarnOnceOnly, remark2.WarnOnceOnly) Then
            differences.Add(RemarkProperty.WarnOnceOnly)
        End If
        If Not Object.Equals(remark1.Tags, remark2.Tags) Then
            differences.Add(RemarkProperty.Tags)
        End If
        If Not Object.Equals(remark1.ContentType, remark2.ContentType) Then
            differences.Add(RemarkProperty.ContentType)
        End If
        If Not Object.Equals(remark1.InsertionDuration, remark2.InsertionDuration) Then
            differences.Add(RemarkProperty.InsertionDuration)
        End If
        If Not Object.Equals(remark1.FullscreenCountdown, remark2.FullscreenCountdown) Then
            differences.Add(RemarkProperty.FullscreenCountdown)
        End If
        If Not Object.Equals(remark1.LastPublicationDate, remark2.LastPublicationDate) Then
            differences.Add(RemarkProperty.LastPublicationDate)
        End If
        If Not Object.Equals(remark1.RequiredConfirmation, remark2.RequiredConfirmation) Then
            differences.Add(RemarkProperty.RequiredConfirmation)
        End If
        If Not Object.Equals(remark1.IgnoreGlobalRestrictions, remark2.IgnoreGlobalRestrictions) Then
            differences.Add(RemarkProperty.IgnoreGlobalRestrictions)
        End If
        If Not Object.Equals(remark1.KillType, remark2.KillType) Then
            differences.Add(RemarkProperty.KillType)
        End If
        If Not Object.Equals(remark1.ShowOnlyOncePerApplication, remark2.ShowOnlyOncePerApplication) Then
            differences.Add(RemarkProperty.ShowOnlyOncePerApplication)
        End If
        If Not Object.Equals(remark1.ShowEndTime, remark2.ShowEndTime) Then
            differences.Add(RemarkProperty.ShowEndTime)
        End If
        If Not Object.Equals(remark1.ShowStartTime, remark2.ShowStartTime) Then
            differences.Add(RemarkProperty.ShowStartTime)
        End If
        If Not Object.Equals(remark1.TimeSpecification, remark2.TimeSpecification) Then
            differences.Add(RemarkProperty.TimeSpecification)
        End If
        If Not Object.Equals(remark1.RegistryRestrictions, remark2.RegistryRestrictions) Then
            differences.Add(RemarkProperty.RegistryRestrictions)
        End If
        If Not Object.Equals(remark1.MicrosoftTeamsRecipients, remark2.MicrosoftTeamsRecipients) Then
            differences.Add(RemarkProperty.ExternalRecipients)
        End If
        If Not Object.Equals(remark1.Notice, remark2.Notice) Then
            differences.Add(RemarkProperty.Notice)
        End If
        If Not Object.Equals(remark1.Type, remark2.Type) Then
            differences.Add(RemarkProperty.Type)
        End If
        If Not Object.Equals(remark1.Status, remark2.Status) Then
            differences.Add(RemarkProperty.Status)
        End If
        ' Set difference in both directions. Example: reason cultures {en, de} against {en} leave
        ' de in the first difference, so AvailableCultures is added, even though Reason may
        ' already be listed as a difference.
        If remark1.Reason.AvailableCultures.Except(remark2.Reason.AvailableCultures).Any OrElse
            remark2.Reason.AvailableCultures.Except(remark1.Reason.AvailableCultures).Any Then
            differences.Add(RemarkProperty.AvailableCultures)
        End If

        Return differences
    End Function

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Start of the fragment that applies now. A remark message uses StartTime. Otherwise the
    ''' method checks, in order: a future SpecificDate resolve start, a passed end time, the latest
    ''' warning already due before the start, and the latest status update already due after the
    ''' start.
    ''' </summary>
    Public Function GetCurrentFragmentStartTime(ByVal isRemarkMessage As Boolean) As DateTime
        If isRemarkMessage Then
            Return StartTime
        ElseIf ResolveMessage IsNot Nothing AndAlso ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso DateTime.Now <= ResolveMessage.StartTime.Value Then
            ' Includes the moment of the resolve start itself, because the comparison is <=.
            Return ResolveMessage.StartTime.Value
        ElseIf DateTime.Now >= EndTime Then
            ' After the end time, the end time itself is the fragment start.
            Return EndTime
        ElseIf DateTime.Now < StartTime Then
            ' Only process warnings if they have to be executed before remark start time
            If Warnings.Any Then
                ' Find last warning that needs to be executed before remark start time
                Dim warningTimes As Dictionary(Of Guid, DateTime) = Warnings.ToDictionary(Function(currentWarning) currentWarning.Key,
                Function(currentWarning)
                    ' Warning times are resolved here as in GetEarliestFragmentStartTime: the date
                    ' itself, or StartTime minus the offset in minutes.
                    If currentWarning.Value.Time.Type = WarningTime.TimeType.Date Then
                        Return DirectCast(currentWarning.Value.Time, WarningTimeDate).Value
                    Else
                        Dim offset As Integer = DirectCast(currentWarning.Value.Time, WarningTimeOffset).Value
                        Return StartTime.Subtract(New TimeSpan(0, offset, 0))
                    End If
                End Function)

                ' Sorted latest first, then the first time already reached. Example: start 10:00,
                ' warnings at 09:00 and 09:30, and now 09:40 give 09:30.
                Dim lastWarning As KeyValuePair(Of Guid, DateTime) = warningTimes.OrderByDescending(Function(keyValuePair) keyValuePair.Value).
                        FirstOrDefault(Function(keyValuePair) DateTime.Now >= keyValuePair.Value)

                If Warnings.ContainsKey(lastWarning.Key) Then
                    Return lastWarning.Value
                End If
            End If
        ElseIf DateTime.Now >= StartTime AndAlso StatusUpdates.Any Then
            Dim statusUpdateTimes As Dictionary(Of Guid, DateTime) = StatusUpdates.ToDictionary(Function(currentStatusUpdate) currentStatusUpdate.Key,
                Function(currentStatusUpdate)
                    If currentStatusUpdate.Value.Time.Type = StatusUpdateTime.TimeType.Date Then
                        Return DirectCast(currentStatusUpdate.Value.Time, StatusUpdateTimeDate).Value
                    Else
                        Dim offset As Integer = DirectCast(currentStatusUpdate.Value.Time, StatusUpdateTimeOffset).Value
                        ' Status update offsets count minutes after StartTime. Example: start
                        ' 10:00, offsets 30 and 90, and now 11:00 give 10:30.
                        Return StartTime.Add(New TimeSpan(0, offset, 0))
                    End If
                End Function)

            Dim lastStatusUpdate As KeyValuePair(Of Guid, DateTime) = statusUpdateTimes.OrderByDescending(Function(keyValuePair) keyValuePair.Value).
                 FirstOrDefault(Function(keyValuePair) DateTime.Now >= keyValuePair.Value)

            If StatusUpdates.ContainsKey(lastStatusUpdate.Key) Then
                Return lastStatusUpdate.Value
            End If
        End If

        ' Reached when no earlier branch returned a time.
        Return StartTime
    End Function

    ''' <summary>
    ''' Keeps the same Id and group and duplicates items with Clone, so the result can stand in for
    ''' this remark.
    ''' </summary>
    Public Function Clone() As Remark
        Return Copy(Me.RemarkGroup, True, Nothing)
    End Function

    ''' <summary>
    ''' By default skips the DefaultNotCopyProperties set. Passing Nothing as the group keeps this
    ''' remark's group but takes RequiredConfirmation from that group.
    ''' </summary>
    Public Function Copy(Optional remarkPropertiesToSkip As RemarkPropertyCollection = Nothing) As Remark
        If remarkPropertiesToSkip Is Nothing Then
            'don't copy certain fields by default
            remarkPropertiesToSkip = RemarkPropertyCollection.DefaultNotCopyProperties
        End If
        Return Copy(Nothing, False, remarkPropertiesToSkip)
    End Function

    ''' <summary>
    ''' Unlike the parameterless Copy, nothing is skipped by default, so ExternalId and Origin
    ''' travel to the target group.
    ''' </summary>
    Public Function Copy(ByVal remarkGroup As RemarkGroup, Optional remarkPropertiesToSkip As RemarkPropertyCollection = Nothing) As Remark
        If remarkPropertiesToSkip Is Nothing Then
            remarkPropertiesToSkip = RemarkPropertyCollection.NoProperties
        End If
        Return Copy(remarkGroup, False, remarkPropertiesToSkip)
    End Function

    Public Function ConvertToRemarkType(ByVal remarkType As RemarkType) As Remark
        If remarkType = Type Then
            ' Returns this same instance when the type already matches. Otherwise the result is a
            ' new remark with a new Id.
            Return Me
        End If
        Dim newRemark As Remark = Copy()
        newRemark.Type = remarkType
        If remarkType = PRIRADEX.aws.Admin.Core.RemarkType.General Then
            'applications are not involved when remark is of general type, so we empty it in case we change type 
            'to general
            newRemark.Applications.Clear()
            newRemark.ApplicationGroups.Clear()
        End If
        Return newRemark
    End Function

    ''' <summary>
    ''' Shifts the start and end time and all fragments with a specific date by the given offset.
    ''' </summary>
    ''' <param name="offset"></param>
    Public Sub ShiftStartTime(ByVal offset As TimeSpan) Implements ITimedRemark.ShiftStartTime
        ' Goes through the setters, so the shifted times are truncated to minutes and recorded as
        ' changes.
        StartTime += offset 'add or subtract "offset" amount of time
        EndTime += offset

        Dim newTime As DateTime

        ' Only warnings on a fixed date are moved. Offset warnings follow StartTime on their own.
        ' Example: shifting by +1 hour moves a 09:00 warning to 10:00.
        For Each warningItem As Warning In Warnings.Values
            If warningItem.Time.Type = WarningTime.TimeType.Date Then
                newTime = DirectCast(warningItem.Time, WarningTimeDate).Value
                warningItem.Time = New WarningTimeDate(newTime.Add(offset))
            End If
        Next

        ' Fixed-date status updates move by the same offset, while offset updates stay relative to
        ' the new start.
        For Each statUpdate As StatusUpdate In StatusUpdates.Values
            If statUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
                newTime = DirectCast(statUpdate.Time, StatusUpdateTimeDate).Value
                statUpdate.Time = New StatusUpdateTimeDate(newTime.Add(offset))
            End If
        Next

        If ResolveMessage IsNot Nothing AndAlso ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate Then
            ' Shifts the existing resolve start time in place, so the ResolveMessage setter of
            ' this remark is not invoked.
            ResolveMessage.StartTime.Value += offset 'shift it same amount of time
        End If

    End Sub

    ''' <summary>
    ''' Returns True as soon as the base fields or any part of the remark match the pattern.
    ''' </summary>
    Public Overloads Function MatchesSearch(ByVal pattern As String) As Boolean
        ' The resolve message clause counts as no match when there is no resolve message, or when
        ' its plain-text default, its localizations and its content type name all fail to match.
        If MyBase.MatchesSearch(pattern) = False AndAlso
            Warnings.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False AndAlso
            StatusUpdates.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False AndAlso
            (ResolveMessage Is Nothing OrElse ((ResolveMessage.Content Is Nothing OrElse (ContainsIgnoringCase(TextConverter.XmlToPlainText(ResolveMessage.Content.Default, False), pattern) = False AndAlso ResolveMessage.Content.Localizations.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False)) AndAlso ContainsIgnoringCase(ResolveMessage.ContentType.ToString, pattern) = False)) AndAlso
            ApplicationGroups.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False AndAlso
            Applications.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False AndAlso
            DirectoryServiceObjectRestrictions.Any(Function(kp) kp.Value.Value.MatchesSearch(pattern)) = False AndAlso
            DirectoryServiceAttributeRestrictions.Any(Function(kp) kp.Value.Value.MatchesSearch(pattern)) = False AndAlso
            NetworkRestrictions.Any(Function(kp) kp.Value.Value.MatchesSearch(pattern)) = False AndAlso
            RegistryRestrictions.Any(Function(kp) kp.Value.Value.MatchesSearch(pattern)) = False AndAlso
            EmailRecipients.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False AndAlso
            MicrosoftTeamsRecipients.Any(Function(kp) kp.Value.MatchesSearch(pattern)) = False AndAlso
            Tags.Any(Function(tagPair) ContainsIgnoringCase(tagPair.Value.Content, pattern)) = False AndAlso
            ContainsIgnoringCase(ContentType.ToString, pattern) = False Then

            Return False
        End If

        Return True
    End Function

#Region " Impact methods and functions "

    ''' <summary>
    ''' isUpdated is handed to Impacts.UpdateImpact as a variable for it to set. The returned impact
    ''' replaces _impact, and the call needs a group because it reads _remarkGroup.ID.
    ''' </summary>
    Public Function UpdateImpact(ByVal newRemarkImpact As RemarkImpact) As Boolean Implements IReadingConfirmationRemark.UpdateImpact
        Dim isUpdated As Boolean = False
        _impact = Impacts.UpdateImpact(Id, newRemarkImpact, RemarkGroupType.Default, _remarkGroup.ID, isUpdated)
        Return isUpdated
    End Function

    Public Function GetReadingConfirmationUrl() As Uri Implements IReadingConfirmationRemark.GetReadingConfirmationUrl
        ' The URL depends only on the remark group.
        Return Impacts.GetReadingConfirmationUrl(RemarkGroup)
    End Function

    Friend Function IsReadingConfirmationCountRefreshRequired(ByVal currentTime As DateTime) As Boolean
        ' Delegates to Impacts with the confirmation type, publication state, ExpirationTime and
        ' the last service check, which is Nothing when there is no impact.
        Return Impacts.IsReadingConfirmationCountRefreshRequired(currentTime, RequiredConfirmation, IsRemarkPublishedOnce, ExpirationTime, Me.Impact?.LastServiceCheck)
    End Function

    Public Function GetReadingConfirmationCountState(ByVal currentTime As DateTime) As ReadingConfirmationCountState
        ' Same inputs as the refresh check, plus whether an impact exists, evaluated at the time
        ' the caller supplies.
        Return Impacts.GetReadingConfirmationCountState(currentTime, RequiredConfirmation, IsRemarkPublishedOnce, ExpirationTime, Me.Impact?.LastServiceCheck, Me.Impact IsNot Nothing)
    End Function

#End Region

    Public Function GetCurrentDatabaseObject() As Remark
        ' Asks the current data provider for the stored remark with this group and Id. It does not
        ' change this instance.
        Return Data.Provider.GetCurrentProvider.GetRemark(Me.RemarkGroup, Id)
    End Function

    Friend Sub MarkAsPublished()
        ' Publication need is reset first. A remark whose status is Unmodified gets no new status
        ' and no new publication date.
        ResetPublicationNeed()

        'set the status only if is modified
        If Status <> RemarkStatus.Unmodified Then
            Status = RemarkStatus.Published
            ' Written to the field directly, so LastPublicationDate is not added to the change set
            ' here.
            _lastPublicationDate = Date.Now
            MarkAsModified()
        End If
    End Sub

    ''' <summary>
    ''' Merges the supplied properties into the change set and requests publication. A new remark
    ''' keeps its New status.
    ''' </summary>
    Friend Sub MarkAsReferenceModified(ByVal modifiedProperties As RemarkPropertyCollection)
        If Me.Status <> RemarkStatus.New Then
            Me.Status = RemarkStatus.Modified
        End If
        _modifiedProperties.AddRange(modifiedProperties)
        MarkAsModified()

        SetPublicationNeed()
    End Sub

    ''' <summary>
    ''' Drops the recorded changes and returns the remark to the loaded state.
    ''' </summary>
    Friend Sub MarkAsLoadedByRemarkTemplate()
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Decides whether a change matters for publication.
    ''' </summary>
    Public Function ImpactsPublication(ByVal isRemove As Boolean) As Boolean

        ' Uses the raw end time. The resolve message display duration extends how long the remark
        ' counts as live.
        Dim endTimeToCheck As DateTime = Me._endTime

        If _resolveMessage IsNot Nothing Then
            endTimeToCheck = endTimeToCheck.AddMinutes(_resolveMessage.DisplayDuration)
        End If

        ' When both the previous and the current end, plus the resolve time, are in the past, the
        ' remark no longer matters. Example: an old end yesterday and a new end of 13:00 with a
        ' 30-minute resolve, checked at 14:00, give False.
        If Me._endTimePrevious Is Nothing Then
            If endTimeToCheck < DateTime.Now Then
                Return False
            End If
        Else
            If Me._endTimePrevious < DateTime.Now AndAlso endTimeToCheck < DateTime.Now Then
                Return False
            End If
        End If


        ' A remark that was disabled and still is never matters. A removal of any other live
        ' remark always does.
        If _enabled = False And _enabledOriginal = False Then
            Return False
        ElseIf isRemove Then
            Return True
        Else
            Return Me.NeedsPublication
        End If
    End Function

#End Region

#Region " Persistence "

#Region " Add "

    ''' <exception cref="AddFailedException">A <see cref="Remark"/> with
    ''' the same <see cref="Remark.Id"/> does already exist.</exception>
    Friend Sub Add(ByVal provider As Data.IDataProvider)

        ' Status, modifier and removal data are set before the provider call, so they are stored
        ' with the row.
        Status = RemarkStatus.New
        UpdateModifier()
        ClearRemoval()

        provider.AddRemark(Me)

        ' Collections are marked stored only after AddRemark returns, so a failed insert leaves
        ' their tracking in place.
        _applications.MarkAsStored()
        _applicationGroups.MarkAsStored()
        _networkRestrictions.MarkAsStored()
        _directoryServiceObjectRestrictions.MarkAsStored()
        _directoryServiceAttributeRestrictions.MarkAsStored()
        _registryRestrictions.MarkAsStored()
        _emailRecipients.MarkAsStored()
        _microsoftTeamsRecipients.MarkAsStored()
        _modifiedProperties.Clear()
        MarkAsLoaded()

    End Sub

#End Region

#Region " AddRemovedRemark "

    ''' <exception cref="AddRemovedRemarkFailedException">A <see cref="Remark"/>
    ''' with the same <see cref="Remark.Id"/> does already exist in the
    ''' database of removed remarks.</exception>
    Friend Sub AddRemovedRemark(ByVal provider As Data.IDataProvider)
        ' Removal metadata is stamped before the provider stores the remark among the removed
        ' remarks.
        UpdateRemoval()
        provider.AddRemovedRemark(Me)
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

#End Region


#Region " EditRemovedRemark "

    ''' <exception cref="EditRemovedRemarkFailedException">No removed <see cref="Remark"/>
    ''' with the same <see cref="Remark.Id"/> could be found in the database
    ''' of removed remarks.</exception>
    Friend Sub EditRemovedRemark(ByVal provider As Data.IDataProvider)
        ' Modifier data is refreshed before writing the removed copy.
        UpdateModifier()

        provider.EditRemovedRemark(Me)

        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

#End Region

#Region " RemoveRemovedRemark "

    ''' <exception cref="RemoveRemovedRemarkFailedException">No
    ''' removed <see cref="Remark"/> with a <see cref="Remark.Id"/> could be
    ''' found in the database of removed remarks.</exception>
    Friend Sub RemoveRemovedRemark(ByVal provider As Data.IDataProvider)
        ' After deletion the change set is cleared and the remark is marked deleted.
        provider.RemoveRemovedRemark(Me)

        _modifiedProperties.Clear()
        MarkAsDeleted()
    End Sub

#End Region


#Region " AddArchivedRemark "

    ''' <exception cref="AddArchivedRemarkFailedException">A <see cref="Remark"/>
    ''' with the same <see cref="Remark.Id"/> does already exist in the
    ''' database of archived remarks.</exception>
    Friend Sub AddArchivedRemark(ByVal provider As Data.IDataProvider)
        ' Archival metadata is stamped before the provider stores the archived copy.
        UpdateArchival()
        provider.AddArchivedRemark(Me)
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

#End Region


#Region " EditArchivedRemark "

    ''' <exception cref="EditArchivedRemarkFailedException">No archived <see cref="Remark"/>
    ''' with the same <see cref="Remark.Id"/> could be found in the database
    ''' of archived remarks.</exception>
    Friend Sub EditArchivedRemark(ByVal provider As Data.IDataProvider)
        ' Modifier data is refreshed before the archived remark is written.
        UpdateModifier()

        provider.EditArchivedRemark(Me)

        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

#End Region

#Region " RemoveArchivedRemark "

    ''' <exception cref="RemoveArchivedRemarkFailedException">No
    ''' archived <see cref="Remark"/> with a <see cref="Remark.Id"/> could be
    ''' found in the database of archived remarks.</exception>
    Friend Sub RemoveArchivedRemark(ByVal provider As Data.IDataProvider)
        ' The archived copy is deleted, then tracking is cleared and the remark is marked deleted.
        provider.RemoveArchivedRemark(Me)

        _modifiedProperties.Clear()
        MarkAsDeleted()
    End Sub

#End Region


#Region " Edit "

    ''' <summary>
    ''' Chooses the status before saving.
    ''' </summary>
    Friend Sub Edit(ByVal provider As Data.IDataProvider)

        ' If publishing only moved the status to Published, the status drops back to Unmodified.
        If Status = RemarkStatus.Published AndAlso _modifiedProperties.Contains(RemarkProperty.Status) AndAlso _modifiedProperties.Count = 1 Then
            Status = RemarkStatus.Unmodified
        ElseIf Status <> RemarkStatus.New AndAlso NeedsPublication Then
            ' A save that needs publication makes the current enabled state the new baseline for
            ' ImpactsPublication.
            _enabledOriginal = Me._enabled
            Status = RemarkStatus.Modified
            UpdateModifier()
        Else
            UpdateModifier()
        End If

        ' The provider is called only when at least one property was recorded. Collections are
        ' marked stored either way.
        If _modifiedProperties.Any Then
            provider.EditRemark(Me)
        End If

        _applications.MarkAsStored()
        _applicationGroups.MarkAsStored()
        _networkRestrictions.MarkAsStored()
        _directoryServiceObjectRestrictions.MarkAsStored()
        _directoryServiceAttributeRestrictions.MarkAsStored()
        _registryRestrictions.MarkAsStored()
        _emailRecipients.MarkAsStored()
        _microsoftTeamsRecipients.MarkAsStored()
        _modifiedProperties.Clear()
        MarkAsLoaded()

    End Sub

#End Region

#Region " Remove "

    ''' <summary>
    ''' The provider removes the remark, after which it is marked deleted and its change set
    ''' cleared.
    ''' </summary>
    Friend Sub Remove(ByVal provider As Data.IDataProvider)
        provider.RemoveRemark(Me)

        _modifiedProperties.Clear()
        MarkAsDeleted()
    End Sub

#End Region

#End Region

#Region " Equality "

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Any non-Remark argument, including Nothing, compares unequal.
        If TypeOf obj Is Remark Then
            Return Equals(DirectCast(obj, Remark))
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Value equality. Id is not compared, and collections are matched by key, with warnings and
    ''' status updates also compared by value.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As Remark) As Boolean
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
        If IgnoreGlobalRestrictions <> other.IgnoreGlobalRestrictions Then
            Return False
        End If
        If Not Reason.Equals(other.Reason) Then
            Return False
        End If
        If Not Message.Equals(other.Message) Then
            Return False
        End If
        If PresentationType <> other.PresentationType Then
            Return False
        End If
        If WarnOnceOnly <> other.WarnOnceOnly Then
            Return False
        End If
        If Warnings.Count <> other.Warnings.Count Then
            Return False
        End If
        If StatusUpdates.Count <> other.StatusUpdates.Count Then
            Return False
        End If
        If Not Object.Equals(ResolveMessage, other.ResolveMessage) Then
            Return False
        End If
        If AutoClose <> other.AutoClose Then
            Return False
        End If
        If Notice <> other.Notice Then
            Return False
        End If
        If ExternalId <> other.ExternalId Then
            Return False
        End If
        ' Equal counts plus one-way containment mean the two tag sets hold the same tags.
        If Tags.Count <> other.Tags.Count OrElse Tags.Any(Function(item) Not other.Tags.Contains(item)) Then
            Return False
        End If
        If IncludeInWebOutput <> other.IncludeInWebOutput Then
            Return False
        End If

        ' Warnings are matched by ID, so an identical warning under another ID makes the remarks
        ' unequal.
        For Each warningItem As Warning In Warnings.Values
            If Not other.Warnings.ContainsKey(warningItem.ID) Then
                Return False
            End If
            Dim otherWarning As Warning = other.Warnings(warningItem.ID)
            If Not Object.Equals(warningItem, otherWarning) Then
                Return False
            End If
        Next

        For Each statusUpdateItem As StatusUpdate In StatusUpdates.Values
            If Not other.StatusUpdates.ContainsKey(statusUpdateItem.ID) Then
                Return False
            End If
            Dim otherStatusUpdate As StatusUpdate = other.StatusUpdates(statusUpdateItem.ID)
            If Not Object.Equals(statusUpdateItem, otherStatusUpdate) Then
                Return False
            End If
        Next

        ' Application settings are compared only for application-specific remarks.
        If Type = RemarkType.ApplicationSpecific Then
            If ShowOnlyOncePerApplication <> other.ShowOnlyOncePerApplication Then
                Return False
            End If
            If KillType <> other.KillType Then
                Return False
            End If
            If Applications.Count <> other.Applications.Count Then
                Return False
            End If
            If ApplicationGroups.Count <> other.ApplicationGroups.Count Then
                Return False
            End If
            For Each applicationPair As KeyValuePair(Of Guid, Application) In Applications
                If Not other.Applications.ContainsKey(applicationPair.Key) Then
                    Return False
                End If
            Next
            For Each applicationGroupPair As KeyValuePair(Of Guid, ApplicationGroup) In ApplicationGroups
                If Not other.ApplicationGroups.ContainsKey(applicationGroupPair.Key) Then
                    Return False
                End If
            Next
        End If

        ' Counts are compared first, so the one-way key loops below are enough to prove both sides
        ' have the same keys.
        If NetworkRestrictions.Count <> other.NetworkRestrictions.Count Then
            Return False
        End If
        If DirectoryServiceObjectRestrictions.Count <> other.DirectoryServiceObjectRestrictions.Count Then
            Return False
        End If
        If DirectoryServiceAttributeRestrictions.Count <> other.DirectoryServiceAttributeRestrictions.Count Then
            Return False
        End If
        If EmailRecipients.Count <> other.EmailRecipients.Count Then
            Return False
        End If
        If RegistryRestrictions.Count <> other.RegistryRestrictions.Count Then
            Return False
        End If
        If MicrosoftTeamsRecipients.Count <> other.MicrosoftTeamsRecipients.Count Then
            Return False
        End If

        For Each networkPair As KeyValuePair(Of Guid, Restriction(Of NetworkPoolEntity)) In NetworkRestrictions
            If Not other.NetworkRestrictions.ContainsKey(networkPair.Key) Then
                Return False
            End If
            ' Restrictions are compared by key and Scope only. The entity behind a key is not
            ' compared.
            If networkPair.Value.Scope <> other.NetworkRestrictions(networkPair.Key).Scope Then
                Return False
            End If
        Next

        For Each directoryServiceObjectPair As KeyValuePair(Of Guid, Restriction(Of DirectoryService.Entity)) In DirectoryServiceObjectRestrictions
            If Not other.DirectoryServiceObjectRestrictions.ContainsKey(directoryServiceObjectPair.Key) Then
                Return False
            End If
            If directoryServiceObjectPair.Value.Scope <> other.DirectoryServiceObjectRestrictions(directoryServiceObjectPair.Key).Scope Then
                Return False
            End If
        Next

        For Each directoryServiceAttributePair As KeyValuePair(Of Guid, Restriction(Of AttributePoolEntity)) In DirectoryServiceAttributeRestrictions
            If Not other.DirectoryServiceAttributeRestrictions.ContainsKey(directoryServiceAttributePair.Key) Then
                Return False
            End If
            If directoryServiceAttributePair.Value.Scope <> other.DirectoryServiceAttributeRestrictions(directoryServiceAttributePair.Key).Scope Then
                Return False
            End If
        Next

        ' Recipients are compared by key only.
        For Each emailPair As KeyValuePair(Of Guid, EmailPoolEntity) In EmailRecipients
            If Not other.EmailRecipients.ContainsKey(emailPair.Key) Then
                Return False
            End If
        Next

        For Each registryPair As KeyValuePair(Of Guid, Restriction(Of RegistryPoolEntity)) In RegistryRestrictions
            If Not other.RegistryRestrictions.ContainsKey(registryPair.Key) Then
                Return False
            End If
            If registryPair.Value.Scope <> other.RegistryRestrictions(registryPair.Key).Scope Then
                Return False
            End If
        Next

        For Each teamsPair As KeyValuePair(Of Guid, MicrosoftTeamsPoolEntity) In MicrosoftTeamsRecipients
            If Not other.MicrosoftTeamsRecipients.ContainsKey(teamsPair.Key) Then
                Return False
            End If
        Next

        Return True
    End Function

#End Region

#Region " IDisposable "

    ''' <summary>
    ''' Detaches the collection handlers when disposing, so later collection events no longer reach
    ''' this remark.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                RemoveHandler _warnings.Modified, AddressOf WarningChanged
                RemoveHandler _statusUpdates.Modified, AddressOf StatusUpdateChanged
                RemoveHandler _applicationGroups.Modified, AddressOf ApplicationGroupsChanged
                RemoveHandler _applications.Modified, AddressOf ApplicationsChanged
                RemoveHandler _networkRestrictions.Modified, AddressOf NetworkChanged
                RemoveHandler _directoryServiceObjectRestrictions.Modified, AddressOf DirectoryServiceObjectChanged
                RemoveHandler _directoryServiceAttributeRestrictions.Modified, AddressOf DirectoryServiceAttributeChanged
                RemoveHandler _registryRestrictions.Modified, AddressOf RegistryChanged
                RemoveHandler _emailRecipients.Modified, AddressOf EmailRecipientsChanged
                RemoveHandler _microsoftTeamsRecipients.Modified, AddressOf TeamsRecipientsChanged
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Dispose(True) does the work. GC.SuppressFinalize then skips finalization for this
        ' instance.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
