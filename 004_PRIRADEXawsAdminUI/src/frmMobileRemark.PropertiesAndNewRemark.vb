Imports PRIRADEX.aws.Admin.Core

Partial Friend Class frmMobileRemark
    Inherits System.Windows.Forms.Form

    '''<summary>
    ''' Form for editing a remark or creating a new remark
    '''</summary>

#Region "Controls"
#End Region

#Region "Fields"
    'Interaction between UI and Remark

    ' _cp, _currentTimeSpecification, _clipboard and _currentTags are declared in frmMobileRemark.EventHandlers.vb.
    Private _currentResolveMessageMessage As New MultilingualString
    Private _currentReason As New MultilingualString
    Private _currentMessage As New MultilingualString
    Private _editOptions As RemarkEditOptions = RemarkEditOptions.None
    ''' <summary>
    ''' Gives a refresh of the impact estimate 5 seconds.
    ''' </summary>
    Private _impactRefreshTimeout As TimeSpan = TimeSpan.FromSeconds(5)

    'used to selectively refresh impact only if service was started since last check
    Private _lastServiceCheck As Date = Date.MinValue

    'Publishing status information
    Public Property PublishRequested As Boolean = False

    ''' <summary>
    ''' Starts False for every dialog; the constructor never sets it.
    ''' </summary>
    Public Property ImpactRefreshed As Boolean = False

    ''' <summary>
    ''' The constructor never reads this field, and a setter on a new instance runs only after the
    ''' constructor ends. A template set here is therefore not part of what InitializeRemark
    ''' applied.
    ''' </summary>
    Public WriteOnly Property CurrentTemplate As RemarkTemplate
        Set
            _currentRemarkTemplate = Value
        End Set
    End Property

    Private ReadOnly Property AvailableCultures As List(Of System.Globalization.CultureInfo)
        Get
            ' Cultures come only from the main message, not from the reason or resolve message
            ' texts.
            Return _currentMessage.AvailableCultures
        End Get
    End Property

    ''' <summary>
    ''' Returns the working remark, not the snapshot kept in _initialRemark.
    ''' </summary>
    Friend ReadOnly Property Remark As MobileRemark
        Get
            Return _remark
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructor to create new remark
    ''' </summary>
    Public Sub New(ByVal remarkGroup As MobileRemarkGroup, Optional ByVal editOptions As RemarkEditOptions = RemarkEditOptions.None)
        ' The controls declared above stay Nothing until InitializeComponent runs, so it has to
        ' come before SetupUI and InitializeRemark.
        MyBase.New()

        'Create new instance of IBIform
        Me.InitializeComponent()

        'Initialize Remark
        _remark = MobileRemark.CreateRemark(Guid.NewGuid, remarkGroup)
        ' Taken before SetupUI and InitializeRemark run, so nothing those steps do to _remark
        ' happens before this point.
        _initialRemark = _remark.Clone
        ' Defaults to RemarkEditOptions.None when the caller passes no options.
        _editOptions = editOptions
        'Set edit mode to create
        _editMode = EditMode.Create

        'Initialize UI
        Me.SetupUI()

        'Set current values of Remark to UI
        Me.InitializeRemark()

        ' Runs last, after the remark's values have been put into the UI.
        UpdateDialogValues()


    End Sub

#End Region

End Class
