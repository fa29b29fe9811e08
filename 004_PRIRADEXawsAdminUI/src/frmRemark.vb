' Declares the fields of a Windows Forms dialog. Its controls are exposed as Friend WithEvents, so
' handlers can attach through Handles clauses. Private state covers restrictions, recipients,
' multilingual texts, cached options, colours and timing values. ReadOnly fields can be assigned
' only in their declaration or a constructor, so those references stay fixed for the form's
' lifetime while the objects they point to may still change.
Imports System.Globalization
Imports PRIRADEX.aws.Admin.UI.My.Resources
Imports PRIRADEX.Utils.UI
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmRemark
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods marked with Handles bind to these controls; assigning a different
    ''' instance to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents tmiAddMicrosoftTeamsRecipient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblContentType As System.Windows.Forms.Label
    Friend WithEvents cmbRemarkContentType As System.Windows.Forms.ComboBox
    Friend WithEvents tlpResolveMessageSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpResolveMessageDisplayDuration As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents numResolveMessageDuration As DurationPicker
    Friend WithEvents lblResolveMessageDisplayDuration As System.Windows.Forms.Label
    Friend WithEvents tlpResolveMessagePresentationType As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblResolveMessagePresentationType As System.Windows.Forms.Label
    Friend WithEvents lblResolveMessageStartTime As System.Windows.Forms.Label
    Friend WithEvents tlpResolveMessageContentType As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbResolveMessageContentType As System.Windows.Forms.ComboBox
    Friend WithEvents lblResolveMessageContentType As System.Windows.Forms.Label
    Friend WithEvents FramePanel5 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents FramePanel7 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents FramePanel6 As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents pnlRadioButtonFullscreen As System.Windows.Forms.Panel
    Friend WithEvents pnlRadioButtonInsertion As System.Windows.Forms.Panel
    Friend WithEvents pnlRadioButtonSilent As System.Windows.Forms.Panel
    Friend WithEvents lnkInsertionSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkFullscreenSettings As System.Windows.Forms.LinkLabel

    ''' <summary>
    ''' ReadOnly, so the provider reference cannot be replaced after construction.
    ''' </summary>
    Private ReadOnly _cp As PRIRADEX.Utils.UI.Forms.CalloutProvider
    Private _loadingForm As frmLoading
    ''' <summary>
    ''' Keyed by Guid, so each key holds at most one restriction; Dictionary.Add with an existing
    ''' key throws ArgumentException.
    ''' </summary>
    Private ReadOnly _networkRestrictions As Dictionary(Of Guid, Restriction(Of NetworkPoolEntity))
    Private ReadOnly _directoryServiceObjectRestrictions As RestrictionCollection(Of Core.DirectoryService.Entity)
    Private ReadOnly _directoryServiceAttributeRestrictions As Dictionary(Of Guid, Restriction(Of AttributePoolEntity))
    Private ReadOnly _registryRestrictions As Dictionary(Of Guid, Restriction(Of RegistryPoolEntity))

    ''' <summary>
    ''' Recipient maps also allow one entry per Guid key.
    ''' </summary>
    Private ReadOnly _emailRecipients As Dictionary(Of Guid, EmailPoolEntity)
    Private ReadOnly _microsoftTeamsRecipients As Dictionary(Of Guid, MicrosoftTeamsPoolEntity)

    ''' <summary>
    ''' The edit mode is fixed at construction because the field is ReadOnly.
    ''' </summary>
    Private ReadOnly _editMode As EditMode

    Private _currentCulture As CultureInfo
    Private _currentTimeSpecification As TimeSpecification
    Private _currentResolveMessageMessage As MultilingualString
    Private _currentReason As MultilingualString
    Private _currentMessage As MultilingualString

    Private _cachedShowOnlyOncePerApplication As Boolean
    Private _cachedKillType As KillType
    Private ReadOnly _editOptions As RemarkEditOptions

    Private ReadOnly _clipboard As Clipboard(Of ClipboardContext)

    ''' <summary>
    ''' A TimeSpan defaults to zero when never assigned.
    ''' </summary>
    Private ReadOnly _impactRefreshTimeout As TimeSpan

    Private _calloutProviderDefaultBackColor As Color
    Private _calloutProviderDefaultLinkColor As Color

    ''' <summary>
    ''' Const strings in #rrggbb hexadecimal form must be parsed, for example with
    ''' ColorTranslator.FromHtml, before they can be used as Color values.
    ''' </summary>
    Private Const CalloutProviderResolvedEarlyBackgroundColorString As String = "#ff9d2c"
    Private Const CalloutProviderResolvedEarlyBackgroundLinkColorString As String = "#0051ff"

    Private ReadOnly _currentTags As TagsCollection

    Private _insertionSettings As InsertionSettings
    Private _fullscreenSettings As FullscreenSettings
    Private _tagSelector As TagSelector

    ''' <summary>
    ''' Nullable: Nothing means no value was given, which differs from a zero duration or a
    ''' countdown of 0.
    ''' </summary>
    Private _insertionDuration? As Duration
    Private _fullscreenCountdown? As Integer

    Private _currentRemarkTemplate As RemarkTemplate

    Private _lastServiceCheck As DateTime

    Private _initialRemark As Remark
    ''' <summary>
    ''' With HasValue False, no type was given, which differs from any RemarkType member, including
    ''' the enum's zero value.
    ''' </summary>
    Private _initialRemarkType As RemarkType?

    ''' <summary>
    ''' Nothing here means no publication date is recorded; a DateTime itself cannot express that.
    ''' </summary>
    Private _lastPublicationDate? As DateTime

    Private _actionAfterLoading As Action

    Private _remark As Remark

    ''' <summary>
    ''' Boolean fields start as False until assigned.
    ''' </summary>
    Private _PublishRequested As Boolean

    Private _ImpactRefreshed As Boolean

End Class
