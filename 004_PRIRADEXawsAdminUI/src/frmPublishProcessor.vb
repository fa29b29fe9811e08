' Runs one of two background jobs for a list of publish endpoints and shows their progress. One
' job publishes remarks and mobile remarks to each endpoint, then may send push notifications and
' hand off to the external-recipient dialog. The other job restarts clients for each endpoint of
' each remark group. The constructor overload picks the mode and fills the grid with pending rows.
' Load starts a worker thread with a parameter structure, and the worker reports each step through
' the On* methods, which re-post themselves to the UI thread with BeginInvoke. Closing is refused
' while the worker runs, and the results stay readable through ErrorsExisting and
' EndpointIDsWithErrors.
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Publish
Imports PRIRADEX.Utils.UI.Forms

Public Class frmPublishProcessor

#Region "Private enums"

    ''' <summary>
    ''' Per-row state, stored in the hidden clmTypeValue column. AddEndpointRow sets Pending and
    ''' UpdateEndpointRow sets the other three.
    ''' </summary>
    Private Enum ProcessingState
        Pending
        InProgress
        Completed
        CompletedWithErrors
    End Enum

    ''' <summary>
    ''' Set by the constructor overload. Every Select Case on this value throws
    ''' NotImplementedException for a value it does not handle.
    ''' </summary>
    Private Enum RunMode
        PublishRemarks
        RestartClients
    End Enum

#End Region ' Private enums

#Region "Private structures"

    ''' <summary>
    ''' A structure, which is used to pass params to a processing thread.
    ''' </summary>
    Private Structure RemarkPublishThreadParams
        ''' <summary>
        ''' The outer key is the remark group and the inner key is the endpoint ID. The dictionaries
        ''' are reference types, so the copy of this structure that the worker gets shares them with
        ''' the form's fields.
        ''' </summary>
        Public RemarksPerEndpointPerRemarkGroup As Dictionary(Of RemarkGroup, Dictionary(Of Guid, List(Of Remark)))
        Public MobileRemarksPerEndpointPerRemarkGroup As Dictionary(Of MobileRemarkGroup, Dictionary(Of Guid, List(Of MobileRemark)))
        Public Endpoints As List(Of PublishEndpoint)
        Public NotifyMobileClients As Boolean
        Public NotifyExternalRecipients As Boolean
    End Structure

    ''' <summary>
    ''' A structure, which is used to pass params to a processing thread.
    ''' </summary>
    Private Structure ClientRestartThreadParams
        ''' <summary>
        ''' Maps each remark group to the endpoints that get a restart for it.
        ''' </summary>
        Public RemarkGroupEndpoints As Dictionary(Of RemarkGroup, List(Of PublishEndpoint))
        ''' <summary>
        ''' Used only as the total in the progress text. StartClientRestartThread fills it from the
        ''' grid's row count.
        ''' </summary>
        Public TotalEndpointsCount As Integer
    End Structure

#End Region ' Private structures

#Region "Constants, Enums, Structures"

    ''' <summary>
    ''' Delegate types that let the worker pass typed arguments through BeginInvoke to the UI-thread
    ''' callbacks.
    ''' </summary>
    Public Delegate Sub ItemProcessingCompletedDelegate(ByVal id As Guid, ByVal exception As Exception)
    Public Delegate Sub ProcessingExceptionOccurredDelegate(ByVal exception As Exception)
    Public Delegate Sub ProcessingCompletedDelegate(ByVal completedWithErrors As Boolean, ByVal isCanceled As Boolean)
    Public Delegate Sub ProcessingEndpointsCompletedDelegate(ByVal completedWithErrors As Boolean, ByVal successfullyProcessedEndpointsCount As Integer)
    Public Delegate Sub ProcessingPushNotificationsCompletedDelegate(ByVal completedWithErrors As Boolean, ByVal notifiedDevicesPerRemarkGroups As Dictionary(Of Guid, Integer))

#End Region ' Constants, Enums, Structures

#Region "Private members"

    ''' <summary>
    ''' Stays PublishRemarks unless the restart constructor overrides it.
    ''' </summary>
    Private ReadOnly _runMode As RunMode = RunMode.PublishRemarks
    ''' <summary>
    ''' Each stage's completion callback overwrites this with its own error flag, and the exception
    ''' callbacks set it to True. The callback that runs last decides the value ErrorsExisting
    ''' returns.
    ''' </summary>
    Private _processingErrorsExisting As Boolean = False
    ''' <summary>
    ''' Stays Nothing until Load starts a job. FormClosing tests it before checking IsAlive.
    ''' </summary>
    Private _processingThread As Thread
    ''' <summary>
    ''' Filled only on the UI thread, by OnEndpointItemProcessingCompletedChanged, with the IDs of
    ''' endpoints whose publish or restart threw.
    ''' </summary>
    Private ReadOnly _endpointIDsWithErrors As New HashSet(Of Guid)
    Private ReadOnly _notifyMobileClients As Boolean = False
    Private ReadOnly _notifyExternalRecipients As Boolean = False
    ''' <summary>
    ''' The arrow bitmap. It is shown in grayscale for a stage that has not started and in colour
    ''' once the stage starts.
    ''' </summary>
    Private ReadOnly _statusImage As Bitmap

    Private ReadOnly _endpoints As List(Of PublishEndpoint)
    ''' <summary>
    ''' Outer key is the remark group, inner key is the endpoint ID, and the value is the remarks
    ''' published to that endpoint for that group. OnNotifyingExternalRecipients also reads it later
    ''' on the UI thread.
    ''' </summary>
    Private ReadOnly _remarksPerEndpointPerRemarkGroup As Dictionary(Of RemarkGroup, Dictionary(Of Guid, List(Of Remark)))
    Private ReadOnly _mobileRemarksPerEndpointPerRemarkGroup As Dictionary(Of MobileRemarkGroup, Dictionary(Of Guid, List(Of MobileRemark)))
    ''' <summary>
    ''' Set only by the restart constructor. It stays Nothing in publish mode.
    ''' </summary>
    Private _remarkGroupEndpoints As Dictionary(Of RemarkGroup, List(Of PublishEndpoint))

    Public ReadOnly Property ErrorsExisting As Boolean
        Get
            Return _processingErrorsExisting
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's own set, so callers read the same instance the callbacks add to.
    ''' </summary>
    Public ReadOnly Property EndpointIDsWithErrors As HashSet(Of Guid)
        Get
            Return _endpointIDsWithErrors
        End Get
    End Property

#End Region ' Private members

#Region "Formular events"

    ''' <summary>
    ''' Creates a new instance of the form.
    ''' </summary>
    Public Sub New(ByVal endpoints As List(Of PublishEndpoint), ByVal remarksPerEndpointPerRemarkGroup As Dictionary(Of RemarkGroup, Dictionary(Of Guid, List(Of Remark))),
                   ByVal mobileRemarksPerEndpointPerRemarkGroup As Dictionary(Of MobileRemarkGroup, Dictionary(Of Guid, List(Of MobileRemark))), ByVal notifyMobileClients As Boolean,
                   ByVal notifyExternalRecipients As Boolean)
        ' Publish-mode constructor. The notify flags are kept so that SetupUI and the worker can
        ' decide which later stages to show and run.
        _endpoints = endpoints
        _remarksPerEndpointPerRemarkGroup = remarksPerEndpointPerRemarkGroup
        _mobileRemarksPerEndpointPerRemarkGroup = mobileRemarksPerEndpointPerRemarkGroup
        _notifyMobileClients = notifyMobileClients
        _notifyExternalRecipients = notifyExternalRecipients
        ' Must be set before SetupUI, which converts this image to grayscale for both stage icons.
        _statusImage = My.Resources.ArrowRight
        InitializeComponent()
        ' InitializeComponent must create the controls before SetupUI configures them and
        ' UpdateDialogValues adds the rows. The worker starts only later, in Load.
        SetupUI()

        UpdateDialogValues()
    End Sub

    ''' <summary>
    ''' Creates a new instance of the form.
    ''' </summary>
    Public Sub New(ByVal remarkGroupEndpoints As Dictionary(Of RemarkGroup, List(Of PublishEndpoint)))
        ' In restart mode the notify flags stay False and the remark dictionaries stay Nothing.
        ' The AndAlso in SetupUI therefore never evaluates the mobile dictionary, and both
        ' notification sections are hidden.
        _runMode = RunMode.RestartClients

        _remarkGroupEndpoints = remarkGroupEndpoints
        _statusImage = My.Resources.ArrowRight
        InitializeComponent()
        SetupUI()

        UpdateDialogValues()
    End Sub

    Private Sub SetupUI()
        ' Both stage icons start grey. OnProcessingPushNotificationsStarted and
        ' OnProcessingExternalRecipientsStarted replace them with the coloured arrow.
        Dim grayscaleIcon = Global.PRIRADEX.Utils.UI.Drawing.Bitmap.ConvertToGrayscale(_statusImage)
        pbxPushNotificationDeliveryStatus.Image = grayscaleIcon
        pbxNotifyExternalRecipientsStatus.Image = grayscaleIcon

        ' The push section stays visible only when notification was requested and some group has
        ' at least one endpoint entry with at least one mobile remark. For example, a group whose
        ' endpoint lists are all empty hides the section.
        If _notifyMobileClients AndAlso _mobileRemarksPerEndpointPerRemarkGroup.Any(Function(remarksPerEndpointPerRemarkGroup) _
            remarksPerEndpointPerRemarkGroup.Value.Any(Function(remarksPerEndpoint) remarksPerEndpoint.Value.Any)) Then

            ' The per-group device grid appears only for more than one mobile group. This matches
            ' OnProcessingPushNotificationsCompletedChanged, which adds rows only when it gets
            ' more than one group count.
            frpNotifiedDevices.Visible = (_mobileRemarksPerEndpointPerRemarkGroup.Count > 1)
        Else
            tlpPushNotificationDelivery.Visible = False
        End If

        If Not _notifyExternalRecipients Then tlpNotifyExternalRecipients.Visible = False

        Select Case _runMode
            Case RunMode.PublishRemarks
                Icon = NativeMethods.IconFromBitmap(My.Resources.NoteExport)

            Case RunMode.RestartClients
                Icon = NativeMethods.IconFromBitmap(My.Resources.LocationRestart)

                ' Only restart mode changes the title. Publish mode keeps the title set by the
                ' designer.
                Text = My.Resources.frmPublishProcessor_Title_ClientRestart

            Case Else
                Throw New NotImplementedException()
        End Select

        ' Column settings are restored in their stored Order. SaveColumnSettings writes them back
        ' when the form closes.
        dgvEndpoints.RestoreColumnSettings(My.Settings.PublicationProcessorEndpointColumnSettings.OrderBy(Function(c) c.Order))
        dgvNotifiedDevices.RestoreColumnSettings(My.Settings.PublicationProcessorMobileRemarkGroupColumnSettings.OrderBy(Function(c) c.Order))
    End Sub

    Private Sub UpdateDialogValues()
        Select Case _runMode
            Case RunMode.PublishRemarks
                UpdateRemarkPublishEndpoints()

            Case RunMode.RestartClients
                UpdateClientRestartEndpoints()

            Case Else
                Throw New NotImplementedException(_runMode.ToString)
        End Select
    End Sub

    ''' <summary>
    ''' Adds one pending row per endpoint in list order, the same order the worker processes them
    ''' in, then reapplies the stored sort.
    ''' </summary>
    Private Sub UpdateRemarkPublishEndpoints()
        For Each endpoint In _endpoints
            AddEndpointRow(endpoint)
        Next

        dgvEndpoints.RestoreGridSort()
    End Sub

    Private Sub UpdateClientRestartEndpoints()
        ' Flattens all groups into one grid in the same nested order that ClientRestartThread
        ' walks, one row per inner list entry.
        For Each remarkGroupEndpoints In _remarkGroupEndpoints.Values
            For Each endpoint In remarkGroupEndpoints
                AddEndpointRow(endpoint)
            Next
        Next

        dgvEndpoints.RestoreGridSort()
    End Sub

    Private Sub StartRemarkPublishThread()
        _processingThread = New Thread(AddressOf RemarkPublishThread)

        Dim params = New RemarkPublishThreadParams With {
            .RemarksPerEndpointPerRemarkGroup = _remarksPerEndpointPerRemarkGroup,
            .MobileRemarksPerEndpointPerRemarkGroup = _mobileRemarksPerEndpointPerRemarkGroup,
            .Endpoints = _endpoints,
            .NotifyMobileClients = _notifyMobileClients,
            .NotifyExternalRecipients = _notifyExternalRecipients
        }

        ' The structure is boxed into the Object parameter, and RemarkPublishThread casts it back
        ' with DirectCast.
        _processingThread.Start(params)
    End Sub

    Private Sub StartClientRestartThread()
        _processingThread = New Thread(AddressOf ClientRestartThread)

        Dim params = New ClientRestartThreadParams With {
            .RemarkGroupEndpoints = _remarkGroupEndpoints,
            .TotalEndpointsCount = dgvEndpoints.Rows.Count
        }

        _processingThread.Start(params)
    End Sub

    ''' <summary>
    ''' Builds a grey pending row keyed by endpoint ID in the grid, so UpdateEndpointRow can find it
    ''' again with GetRow. The grid scrolls to each new row.
    ''' </summary>
    Private Sub AddEndpointRow(endpoint As PublishEndpoint)
        Dim row As New DataGridViewRow
        row.CreateCells(dgvEndpoints)

        Dim typeImage = endpoint.GetTypeImage

        row.Cells(clmID.Index).Value = endpoint.ID
        row.Cells(clmContent.Index).Value = endpoint.Content
        row.Cells(clmType.Index).Value = typeImage.Icon
        row.Cells(clmType.Index).ToolTipText = My.Resources.frmPublishProcessor_StatusText_Pending
        row.Cells(clmTypeValue.Index).Value = ProcessingState.Pending
        row.Cells(clmResult.Index).Value = My.Resources.frmPublishProcessor_StatusText_Pending
        row.DefaultCellStyle.ForeColor = Drawing.Color.Gray

        dgvEndpoints.AddRow(endpoint.ID, row)
        dgvEndpoints.ClearSelection()
        dgvEndpoints.FirstDisplayedScrollingRowIndex = row.Index
    End Sub

    ''' <summary>
    ''' IDs without a grid row are ignored. Pending has no case here, so it changes nothing but the
    ''' scroll position. For CompletedWithErrors the caller passes a non-null exception; its Message
    ''' goes into the result text and the exception is kept in Tag for
    ''' dgvEndpoints_ItemSelectionRequest.
    ''' </summary>
    Private Sub UpdateEndpointRow(endpointID As Guid, state As ProcessingState, Optional exception As Exception = Nothing)
        If dgvEndpoints.ContainsRowIdentifier(endpointID) Then
            Dim row = dgvEndpoints.GetRow(endpointID)
            Select Case state
                Case ProcessingState.InProgress
                    row.Cells(clmType.Index).Value = My.Resources.ArrowRight
                    row.Cells(clmType.Index).ToolTipText = My.Resources.frmPublishProcessor_StatusText_InProgress
                    row.Cells(clmTypeValue.Index).Value = state
                    row.Cells(clmResult.Index).Value = My.Resources.frmPublishProcessor_StatusText_InProgress
                    row.DefaultCellStyle.ForeColor = Drawing.Color.Black

                Case ProcessingState.Completed
                    row.Cells(clmType.Index).Value = My.Resources.Include
                    row.Cells(clmType.Index).ToolTipText = My.Resources.frmPublishProcessor_StatusText_CompletedSuccessful
                    row.Cells(clmTypeValue.Index).Value = state
                    row.Cells(clmResult.Index).Value = My.Resources.frmPublishProcessor_StatusText_CompletedSuccessful
                    row.DefaultCellStyle.ForeColor = Drawing.Color.Green

                Case ProcessingState.CompletedWithErrors
                    row.Cells(clmType.Index).Value = My.Resources.Exclude
                    row.Cells(clmType.Index).ToolTipText = My.Resources.frmPublishProcessor_StatusText_CompletedWithError
                    row.Cells(clmTypeValue.Index).Value = state
                    row.Cells(clmResult.Index).Value = My.Resources.frmPublishProcessor_StatusText_CompletedWithError + ": " +
                        exception.Message
                    row.DefaultCellStyle.ForeColor = Drawing.Color.Red
                    row.Tag = exception
            End Select

            ' Scrolls so the row being updated stays visible while the worker moves through the
            ' list.
            dgvEndpoints.FirstDisplayedScrollingRowIndex = row.Index
        End If
    End Sub

#End Region ' Formular events

#Region "Control events"

    ''' <summary>
    ''' Starts the worker only in Load, once the form's handle exists, because the worker's
    ''' BeginInvoke calls need a handle to post to.
    ''' </summary>
    Private Sub frmPublishProcessor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case _runMode
            Case RunMode.PublishRemarks
                StartRemarkPublishThread()

            Case RunMode.RestartClients
                StartClientRestartThread()

            Case Else
                Throw New NotImplementedException(_runMode.ToString)
        End Select
    End Sub

    Private Sub frmPublishProcessor_Closing() Handles Me.Closing
        ' Saves the grid layouts each time this Closing event is raised.
        SaveColumnSettings()
    End Sub

    Private Sub SaveColumnSettings()
        dgvEndpoints.TransferColumnSettings(My.Settings.PublicationProcessorEndpointColumnSettings)
        dgvNotifiedDevices.TransferColumnSettings(My.Settings.PublicationProcessorMobileRemarkGroupColumnSettings)

        ' A failed settings save is logged and swallowed so that the form still closes.
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "2CA2")
        End Try
    End Sub

#End Region ' Control events

#Region "Process control events"

    ''' <summary>
    ''' Only rows whose Tag holds an exception open the error dialog. UpdateEndpointRow sets that
    ''' Tag for failed endpoints.
    ''' </summary>
    Private Sub dgvEndpoints_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvEndpoints.ItemSelectionRequest
        Dim ex As Exception = TryCast(e.Row.Tag, Exception)
        If ex IsNot Nothing Then
            ErrorDialog.ShowError(ex, ex.Message)
        End If
    End Sub

#End Region ' Process control events

#Region "Cancel process"

    ''' <summary>
    ''' When the whole application is exiting, the UI thread waits for the worker to end. For any
    ''' other close reason the close is cancelled while the worker is still alive, so the form
    ''' cannot close mid-run.
    ''' </summary>
    Private Sub frmPublishProcessor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            If _processingThread IsNot Nothing AndAlso _processingThread.IsAlive = True Then
                _processingThread.Join()
            End If
        Else
            If _processingThread IsNot Nothing AndAlso _processingThread.IsAlive = True Then
                e.Cancel = True
            End If

            ' The owner gets focus back only when the close actually goes ahead.
            If Not e.Cancel AndAlso Owner IsNot Nothing Then
                Owner.Select()
            End If
        End If
    End Sub

#End Region ' Cancel process

#Region "Processing"

    ''' <summary>
    ''' Processes the publishing of the remarks
    ''' </summary>
    Private Sub RemarkPublishThread(param As Object)
        ' Runs on the worker thread and touches the UI only through the On* callbacks. There are
        ' three stages in order: endpoints, push notifications, then external recipients. An error
        ' in an earlier stage aborts the later ones.
        Dim errorsExisting = False
        Dim successfullyProcessedEndpointsCount = 0
        Dim processArguments = DirectCast(param, RemarkPublishThreadParams)
        ' Holds one flag per mobile group ID. It becomes True if an endpoint with the Default
        ' output format published that group. Example: group G published to endpoint A (Default)
        ' and endpoint B (another format) gives True; published only to B gives False.
        Dim isPushNotificationNeeded = New Dictionary(Of Guid, Boolean) 'remarkGroupId, isPushNotificationNeeded

        Dim currentEndpointIndex = 0
        Try
            For Each endpoint In processArguments.Endpoints
                Try
                    ' Reported before the provider is called, so the row shows in progress while
                    ' publishing runs.
                    OnProcessingEndpointItemChanged(endpoint.ID.ToString, currentEndpointIndex, processArguments.Endpoints.Count)

                    ' This inner Try isolates each endpoint. A failure marks its row with the
                    ' error, sets errorsExisting, and the loop moves on to the next endpoint.
                    Dim provider = Publish.Provider.GetProvider(endpoint)

                    For Each remarksPerEndpointPerRemarkGroup In processArguments.RemarksPerEndpointPerRemarkGroup.Where(
                        Function(rgv) rgv.Key.Endpoints.ContainsKey(endpoint.ID))
                        ' Indexes the inner dictionary by this endpoint's ID. If the entry is
                        ' missing, the lookup throws and this endpoint counts as failed through
                        ' the per-endpoint Catch.
                        provider.PublishDefault(remarksPerEndpointPerRemarkGroup.Key, remarksPerEndpointPerRemarkGroup.Value(endpoint.ID))
                    Next

                    For Each mobileRemarksPerEndpointPerRemarkGroup In processArguments.MobileRemarksPerEndpointPerRemarkGroup.Where(
                        Function(rgv) rgv.Key.Endpoints.ContainsKey(endpoint.ID))
                        provider.PublishMobile(mobileRemarksPerEndpointPerRemarkGroup.Key, mobileRemarksPerEndpointPerRemarkGroup.Value(endpoint.ID))
                        ' The first publish of a group adds a False entry, so the OrElse below can
                        ' accumulate across endpoints.
                        If isPushNotificationNeeded.ContainsKey(mobileRemarksPerEndpointPerRemarkGroup.Key.ID) = False Then isPushNotificationNeeded.Add(mobileRemarksPerEndpointPerRemarkGroup.Key.ID, False)
                        isPushNotificationNeeded(mobileRemarksPerEndpointPerRemarkGroup.Key.ID) =
                            isPushNotificationNeeded(mobileRemarksPerEndpointPerRemarkGroup.Key.ID) OrElse endpoint.OutputFormat.Type = OutputFormatType.Default
                    Next

                    OnEndpointItemProcessingCompletedChanged(endpoint.ID, Nothing)
                    ' Counted only after every default and mobile publish for this endpoint has
                    ' succeeded.
                    successfullyProcessedEndpointsCount += 1
                Catch ex As Exception
                    Logger.Instance.Log(ex, "3B28")

                    errorsExisting = True
                    OnEndpointItemProcessingCompletedChanged(endpoint.ID, ex)
                End Try

                ' Advanced on success and on failure, so the progress numbering stays in step with
                ' the list.
                currentEndpointIndex += 1
            Next
        Catch ex As Exception
            Logger.Instance.Log(ex, "C6BF")

            errorsExisting = True
            OnProcessingEndpointsExceptionOccurred(ex)
        End Try

        ' The endpoint stage result is always reported before the push stage is decided.
        OnProcessingEndpointsCompletedChanged(errorsExisting, successfullyProcessedEndpointsCount)

        Try
            ' If any endpoint failed, the push stage is shown as aborted. If there are no mobile
            ' groups at all, neither branch runs and the push section stays as SetupUI left it.
            If errorsExisting AndAlso processArguments.MobileRemarksPerEndpointPerRemarkGroup.Any Then
                OnProcessingPushNotificationsAborted()

            ElseIf Not errorsExisting AndAlso processArguments.MobileRemarksPerEndpointPerRemarkGroup.Any Then
                OnProcessingPushNotificationsStarted()

                Dim notificationSent = False
                ' The licence customer ID is compared with each group's last publication customer
                ' ID before pushing.
                Dim customerId = Security.Licence.GetLicence(Security.Licence.ProductType.MobileClients).CustomerId

                Dim notifiedDevicesPerRemarkGroup = New Dictionary(Of Guid, Integer)
                For Each remarksPerEndpointPerRemarkGroup In processArguments.MobileRemarksPerEndpointPerRemarkGroup
                    notifiedDevicesPerRemarkGroup.Add(remarksPerEndpointPerRemarkGroup.Key.ID, 0)

                    ' A failed customer ID update is logged and ignored. LastPublicationCustomerId
                    ' changes only after the call succeeds, so the next publication tries the
                    ' update again.
                    If customerId <> remarksPerEndpointPerRemarkGroup.Key.LastPublicationCustomerId Then
                        Try
                            'If the creator in the group is different, it must be changed first
                            Services.MobileService.Instance.UpdateRemarkGroupCustomerId(remarksPerEndpointPerRemarkGroup.Key.PermissionToken, remarksPerEndpointPerRemarkGroup.Key.ID, customerId)
                            remarksPerEndpointPerRemarkGroup.Key.LastPublicationCustomerId = customerId
                        Catch exc As Exception
                            Logger.Instance.Log(exc, "6C4F")
                        End Try
                    End If

                    ' A push needs three things: the group is pending a push, the user asked to
                    ' notify mobile clients, and a Default-format endpoint published the group in
                    ' this run.
                    If remarksPerEndpointPerRemarkGroup.Key.PendingPush AndAlso processArguments.NotifyMobileClients AndAlso
                        isPushNotificationNeeded(remarksPerEndpointPerRemarkGroup.Key.ID) Then

                        'Determine, whether some of the records are not published yet
                        Dim notificationRestrictions As MobileRemarkGroupNotificationRestrictions
                        ' Collects the IDs of the group's endpoints that are also in this run's
                        ' endpoint list.
                        Dim endpointIDs = remarksPerEndpointPerRemarkGroup.Key.Endpoints.Where(
                        Function(endpoint)
                            Return processArguments.Endpoints.Any(Function(publicationEndpoint) publicationEndpoint.ID = endpoint.Value.ID)
                        End Function).Select(
                        Function(endpoint)
                            Return endpoint.Value.ID
                        End Function).ToList

                        ' Remarks are deduplicated by Id across those endpoints, and the first
                        ' occurrence is kept. Example: remark R published to endpoints A and B is
                        ' passed only once.
                        Dim remarksPerEndpoint = New Dictionary(Of Guid, MobileRemark)
                        For Each endpointId In endpointIDs
                            If remarksPerEndpointPerRemarkGroup.Value.ContainsKey(endpointId) = False Then Continue For

                            For Each remark In remarksPerEndpointPerRemarkGroup.Value(endpointId)
                                If remarksPerEndpoint.ContainsKey(remark.Id) = False Then remarksPerEndpoint.Add(remark.Id, remark)
                            Next
                        Next

                        ' Restrictions come from the deduplicated remark list. A push goes out
                        ' only when the restrictions report at least one published remark.
                        notificationRestrictions = remarksPerEndpointPerRemarkGroup.Key.GetNotificationRestrictions(remarksPerEndpoint.Values.ToList)
                        If notificationRestrictions.HasAnyPublishedRemark Then
                            ' The progress text switches to pushing once, on the first group that
                            ' actually sends.
                            If notificationSent = False Then
                                notificationSent = True
                                OnNotifyingMobileClients()
                            End If

                            ' Stores the device count returned by SendPushNotification. Groups
                            ' that send nothing keep the 0 added above.
                            notifiedDevicesPerRemarkGroup(remarksPerEndpointPerRemarkGroup.Key.ID) = Services.MobileService.Instance.SendPushNotification(
                               remarksPerEndpointPerRemarkGroup.Key.PermissionToken, remarksPerEndpointPerRemarkGroup.Key.ID,
                               notificationRestrictions.Categories, notificationRestrictions.Domains,
                               notificationRestrictions.Codes)
                        End If
                    End If

                    ' Marks as pushed every remark of the group across all its endpoint entries,
                    ' whether or not a notification was sent for the group.
                    remarksPerEndpointPerRemarkGroup.Key.MarkAsPushed(remarksPerEndpointPerRemarkGroup.Value.SelectMany(
                            Function(r) r.Value
                    ).ToHashSet)
                Next

                ' errorsExisting is always False here, because this branch runs only without
                ' earlier errors.
                OnProcessingPushNotificationsCompletedChanged(errorsExisting, notifiedDevicesPerRemarkGroup)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "18EC")

            errorsExisting = True
            OnProcessingPushNotificationsExceptionOccurred(ex)
        End Try

        ' External recipients are handled only when requested. Any earlier error shows the stage
        ' as aborted instead of running it.
        If errorsExisting AndAlso processArguments.NotifyExternalRecipients Then
            OnProcessingExternalRecipientsAborted()

        ElseIf Not errorsExisting AndAlso processArguments.NotifyExternalRecipients Then
            OnProcessingExternalRecipientsStarted()

            'Wait, so the message is visible for at least 0.5s
            Thread.Sleep(500)

            ' Posts the external-recipient work to the UI thread and does not wait for it. Its
            ' modal dialogs run there after this thread has moved on.
            OnNotifyingExternalRecipients()
        End If

        ' Posted after every stage callback. Because BeginInvoke calls run in the order they were
        ' posted, it reaches the UI after them.
        OnProcessingCompleted()
    End Sub

    ''' <summary>
    ''' Processes the restart of the clients
    ''' </summary>
    Private Sub ClientRestartThread(param As Object)
        ' Restart counterpart of RemarkPublishThread, with only the endpoint stage. The cast sits
        ' inside the Try, so a bad parameter goes to the outer exception path.
        Dim errorsExisting = False
        Dim successfullyProcessedEndpointsCount = 0
        Try
            Dim processArguments = DirectCast(param, ClientRestartThreadParams)
            Dim currentEndpointIndex = 0
            For Each remarkGroupEndpoints In processArguments.RemarkGroupEndpoints
                For Each endpoint In remarkGroupEndpoints.Value
                    Try
                        OnProcessingEndpointItemChanged(endpoint.ID.ToString, currentEndpointIndex, processArguments.TotalEndpointsCount)

                        Dim provider = Publish.Provider.GetProvider(endpoint)
                        ' Called once per entry, so an endpoint listed under two groups is
                        ' restarted once for each group.
                        provider.PublishRestart(remarkGroupEndpoints.Key)

                        OnEndpointItemProcessingCompletedChanged(endpoint.ID, Nothing)
                        successfullyProcessedEndpointsCount += 1
                    Catch ex As Exception
                        ' A failed restart marks only its own row with the error; the loop
                        ' continues with the next endpoint.
                        errorsExisting = True
                        OnEndpointItemProcessingCompletedChanged(endpoint.ID, ex)
                    End Try

                    currentEndpointIndex += 1
                Next
            Next
        Catch ex As Exception
            Logger.Instance.Log(ex, "1FF8")

            errorsExisting = True
            OnProcessingEndpointsExceptionOccurred(ex)
        End Try

        OnProcessingEndpointsCompletedChanged(errorsExisting, successfullyProcessedEndpointsCount)

        OnProcessingCompleted()
    End Sub

    ''' <summary>
    ''' Looks up the group by ID in MobileRemarkGroups.List for its icon and name. The type column
    ''' shows a fixed resource text.
    ''' </summary>
    Private Function CreateNotifiedDevicesRow(mobileRemarkGroupId As Guid, notifiedDevices As Integer) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvNotifiedDevices)

        Dim typeImage = MobileRemarkGroups.List(mobileRemarkGroupId).GetTypeImage

        row.Cells(clmRemarkGroupType.Index).Value = typeImage.Icon
        row.Cells(clmRemarkGroupType.Index).ToolTipText = My.Resources.frmPublishProcessor_MobileRemarkGroup
        row.Cells(clmRemarkGroupTypeValue.Index).Value = My.Resources.frmPublishProcessor_MobileRemarkGroup
        row.Cells(clmRemarkGroupName.Index).Value = MobileRemarkGroups.List(mobileRemarkGroupId).Name
        row.Cells(clmNotifiedDevices.Index).Value = notifiedDevices

        Return row
    End Function

    ''' <summary>
    ''' Sets the text of the label, which displays the progress.
    ''' </summary>
    Private Sub UpdateProgressText(ByVal text As String)
        ' Must run on the UI thread. Callers reach it only from the non-invoking branch of their
        ' callback.
        lblProgress.Text = text
    End Sub

#End Region ' Processing

#Region "Processing thread events"

    ''' <summary>
    ''' When called from the worker, it re-posts itself with the same arguments and returns at once.
    ''' The ID travels as a string and is parsed back into a Guid on the UI thread.
    ''' </summary>
    Private Sub OnProcessingEndpointItemChanged(ByVal itemId As String, ByVal currentItemIndex As Integer, ByVal totalItems As Integer)
        If InvokeRequired Then
            BeginInvoke(New ExternalRecipientProcessor.ProcessingItemChangedDelegate(AddressOf OnProcessingEndpointItemChanged), itemId, currentItemIndex, totalItems)
        Else
            ' The index is zero-based and shown plus one. Example: the third endpoint of five
            ' gives 3 and 5.
            UpdateProgressText(String.Format(My.Resources.frmPublishProcessor_ProgressText_EndpointInProgress, currentItemIndex + 1, totalItems))
            UpdateEndpointRow(New Guid(itemId), ProcessingState.InProgress)
        End If
    End Sub

    Private Sub OnNotifyingMobileClients()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf OnNotifyingMobileClients))
        Else
            UpdateProgressText(My.Resources.frmPublishProcessor_ProgressText_Pushing)
        End If
    End Sub


    ''' <summary>
    ''' The coloured arrow marks the push stage as running.
    ''' </summary>
    Private Sub OnProcessingPushNotificationsStarted()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf OnProcessingPushNotificationsStarted))
        Else
            pbxPushNotificationDeliveryStatus.Image = _statusImage
            UpdateProgressText(My.Resources.frmPublishProcessor_StatusText_Preparing)
        End If
    End Sub

    ''' <summary>
    ''' The coloured arrow marks the external-recipient stage as running.
    ''' </summary>
    Private Sub OnProcessingExternalRecipientsStarted()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf OnProcessingExternalRecipientsStarted))
        Else
            pbxNotifyExternalRecipientsStatus.Image = _statusImage
            UpdateProgressText(My.Resources.frmPublishProcessor_StatusText_Preparing)
        End If
    End Sub

    ''' <summary>
    ''' Is called when the databases were updated.
    ''' </summary>
    Private Sub OnProcessingEndpointsCompletedChanged(ByVal completedWithErrors As Boolean, ByVal successfullyProcessedEndpointsCount As Integer)
        ' Shows the close button whatever the outcome. The label's format string depends on
        ' whether exactly one endpoint succeeded.
        If InvokeRequired Then
            BeginInvoke(New ProcessingEndpointsCompletedDelegate(AddressOf OnProcessingEndpointsCompletedChanged), completedWithErrors, successfullyProcessedEndpointsCount)
        Else
            _processingErrorsExisting = completedWithErrors
            btnClose.Visible = True

            lblEndpointPublicationCompleted.Text = String.Format(If(successfullyProcessedEndpointsCount = 1, My.Resources.frmPublishProcessor_MobileRemarkGroup, My.Resources.frmPublishProcessor_EndpointsProcessed), successfullyProcessedEndpointsCount)

            If Not completedWithErrors Then
                lblProgress.ForeColor = Drawing.Color.Black
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_Completed
                pbxPublicationStatus.Image = My.Resources.Include
            Else
                ' On errors the progress animation is hidden at once rather than waiting for
                ' OnProcessingCompleted.
                pbxProgress.Visible = False
                lblProgress.ForeColor = Drawing.Color.Red
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_CompletedWithErrors
                pbxPublicationStatus.Image = My.Resources.Exclude
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sums the device counts for the label. Example: {G1: 3, G2: 0} shows 3 in total and, because
    ''' there are two groups, adds two rows to the device grid.
    ''' </summary>
    Private Sub OnProcessingPushNotificationsCompletedChanged(ByVal completedWithErrors As Boolean, ByVal notifiedDevicesPerRemarkGroup As Dictionary(Of Guid, Integer))
        If InvokeRequired Then
            BeginInvoke(New ProcessingPushNotificationsCompletedDelegate(AddressOf OnProcessingPushNotificationsCompletedChanged), completedWithErrors, notifiedDevicesPerRemarkGroup)
        Else
            _processingErrorsExisting = completedWithErrors
            btnClose.Visible = True

            If Not completedWithErrors Then
                lblProgress.ForeColor = Drawing.Color.Black
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_Completed
                pbxPushNotificationDeliveryStatus.Image = My.Resources.Include
            Else
                pbxProgress.Visible = False
                lblProgress.ForeColor = Drawing.Color.Red
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_CompletedWithErrors
                pbxPushNotificationDeliveryStatus.Image = My.Resources.Exclude
            End If

            Dim notifiedDevicesCount = notifiedDevicesPerRemarkGroup.Sum(
                Function(item)
                    Return item.Value
                End Function
            )
            lblNotifiedDevices.Text = String.Format(If(notifiedDevicesCount = 1, My.Resources.PushNotification_NotifiedDevice, My.Resources.PushNotification_NotifiedDevices), notifiedDevicesCount)
            If notifiedDevicesPerRemarkGroup.Count > 1 Then
                For Each notifiedDevicesPerRemarkGroupItem In notifiedDevicesPerRemarkGroup
                    dgvNotifiedDevices.AddRow(notifiedDevicesPerRemarkGroupItem.Key, CreateNotifiedDevicesRow(notifiedDevicesPerRemarkGroupItem.Key, notifiedDevicesPerRemarkGroupItem.Value))
                Next

                dgvNotifiedDevices.RestoreGridSort()
                dgvNotifiedDevices.ClearSelection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes only the label text. The status image stays grey from SetupUI.
    ''' </summary>
    Private Sub OnProcessingPushNotificationsAborted()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf OnProcessingPushNotificationsAborted))
        Else
            lblNotifiedDevices.Text = My.Resources.frmPublishProcessor_Aborted
        End If
    End Sub

    ''' <summary>
    ''' Handles three outcomes. Success shows the tick, a cancel without errors shows the grey arrow
    ''' and the aborted text, and anything with errors shows the cross.
    ''' </summary>
    Private Sub OnProcessingExternalRecipientsCompletedChanged(ByVal completedWithErrors As Boolean, ByVal isCanceled As Boolean)
        If InvokeRequired Then
            BeginInvoke(New ProcessingCompletedDelegate(AddressOf OnProcessingExternalRecipientsCompletedChanged), completedWithErrors, isCanceled)
        Else
            _processingErrorsExisting = completedWithErrors
            btnClose.Visible = True

            If Not isCanceled AndAlso Not completedWithErrors Then
                lblProgress.ForeColor = Drawing.Color.Black
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_Completed
                pbxNotifyExternalRecipientsStatus.Image = My.Resources.Include
                lblNotifyExternalRecipientsCompleted.Text = My.Resources.frmPublishProcessor_ExternalRecipientsNotified
            ElseIf isCanceled AndAlso Not completedWithErrors Then
                pbxProgress.Visible = False
                lblProgress.ForeColor = Drawing.Color.Black
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_Completed
                pbxNotifyExternalRecipientsStatus.Image = Global.PRIRADEX.Utils.UI.Drawing.Bitmap.ConvertToGrayscale(_statusImage)
                lblNotifyExternalRecipientsCompleted.Text = My.Resources.frmPublishProcessor_Aborted
            Else
                pbxProgress.Visible = False
                lblProgress.ForeColor = Drawing.Color.Black
                lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_CompletedWithErrors
                pbxNotifyExternalRecipientsStatus.Image = My.Resources.Exclude
                lblNotifyExternalRecipientsCompleted.Text = My.Resources.frmPublishProcessor_ExternalRecipientsNotNotified
            End If
        End If
    End Sub

    Private Sub OnProcessingExternalRecipientsAborted()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf OnProcessingExternalRecipientsAborted))
        Else
            lblNotifyExternalRecipientsCompleted.Text = My.Resources.frmPublishProcessor_Aborted
        End If
    End Sub

    ''' <summary>
    ''' Is called when the notification process is completed to get the list of the errors.
    ''' </summary>
    Private Sub OnNotifyingExternalRecipients(Optional isRetry As Boolean = False)
        ' Runs on the UI thread so that it can show modal dialogs. The worker's call is re-posted
        ' here.
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub() OnNotifyingExternalRecipients())
        Else
            ' Gathers the distinct remarks by Id over all groups and endpoints and stores the
            ' result of Clone for each one in the selector's input.
            Dim allRemarks = New Dictionary(Of Guid, Remark)
            Dim isEmailNotificationNeeded = False
            For Each remarksPerEndpointPerRemarkGroup In _remarksPerEndpointPerRemarkGroup
                For Each remarksPerEndpoint In remarksPerEndpointPerRemarkGroup.Value
                    For Each remark In remarksPerEndpoint.Value
                        If allRemarks.ContainsKey(remark.Id) = False Then
                            allRemarks.Add(remark.Id, remark.Clone)
                            ' Only the first occurrence of each Id counts towards deciding whether
                            ' an e-mail is needed.
                            isEmailNotificationNeeded = isEmailNotificationNeeded OrElse remark.EmailRecipients.Any
                        End If
                    Next
                Next
            Next

            'Before sending emails, the configuration is checked
            If isEmailNotificationNeeded AndAlso Not Settings.Instance.EmailSettings.IsComplete Then
                ' Anything other than OK in the confirmation ends the stage as cancelled without
                ' errors and skips the selector.
                Dim d = New frmEntryConfirmation(My.Resources.Common_EmailSettings_Incomplete, My.Resources.Common_Continue, My.Resources.Common_EmailSettings_Incomplete_Title, My.Resources.QuestionmarkBlue)
                If d.ShowDialog <> DialogResult.OK Then
                    OnProcessingExternalRecipientsCompletedChanged(False, True)
                    Exit Sub
                End If
            End If

            Dim f = New frmExternalRecipientsContentSelector(allRemarks) With {
                .ShowReloadedMessage = isRetry
            }

            f.ShowDialog(Me)

            ' Retry opens the selector again as a retry. The call is posted with BeginInvoke, so
            ' this call returns before the new dialog opens.
            If f.DialogResult = DialogResult.Retry Then
                Me.BeginInvoke(Sub() OnNotifyingExternalRecipients(True))
            Else
                ' The stage counts as cancelled whenever the selector closed without OK. Its error
                ' flag is taken from the selector.
                OnProcessingExternalRecipientsCompletedChanged(f.ErrorsExisting, f.DialogResult <> DialogResult.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Is called when an exception has occurred and the application needs to ask how process.
    ''' </summary>
    Private Sub OnProcessingEndpointsExceptionOccurred(ByVal exception As Exception)
        ' Shows the error on the UI thread and sets DialogResult to Cancel. FormClosing still
        ' refuses the close while the worker thread is alive.
        If InvokeRequired Then
            BeginInvoke(New ProcessingExceptionOccurredDelegate(AddressOf OnProcessingEndpointsExceptionOccurred), exception)
        Else
            _processingErrorsExisting = True
            pbxProgress.Visible = False
            lblProgress.ForeColor = Drawing.Color.Red
            lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_CompletedWithErrors

            ErrorDialog.ShowError(exception, exception.Message)

            DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Is called when an exception has occurred and the application needs to ask how process.
    ''' </summary>
    Private Sub OnProcessingPushNotificationsExceptionOccurred(ByVal exception As Exception)
        ' Same handling as for endpoint exceptions, but used for failures in the push notification
        ' stage.
        If InvokeRequired Then
            BeginInvoke(New ProcessingExceptionOccurredDelegate(AddressOf OnProcessingPushNotificationsExceptionOccurred), exception)
        Else
            _processingErrorsExisting = True
            pbxProgress.Visible = False
            lblProgress.ForeColor = Drawing.Color.Red
            lblProgress.Text = My.Resources.frmPublishProcessor_ProgressText_CompletedWithErrors

            ErrorDialog.ShowError(exception, exception.Message)

            DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' This method is called, after the update of a specified endpoint is completed or failed.
    ''' </summary>
    ''' <param name="id">The ID of the affected item.</param>
    ''' <param name="exception">The exception, which was thrown during processing..</param>
    Private Sub OnEndpointItemProcessingCompletedChanged(ByVal id As Guid, ByVal exception As Exception)
        ' Failed IDs are added to the set the EndpointIDsWithErrors property returns. The stored
        ' sort is reapplied after each update because the row's state columns change.
        If InvokeRequired Then
            BeginInvoke(New ItemProcessingCompletedDelegate(AddressOf OnEndpointItemProcessingCompletedChanged), id, exception)
        Else
            If exception Is Nothing Then
                UpdateEndpointRow(id, ProcessingState.Completed)
            Else
                UpdateEndpointRow(id, ProcessingState.CompletedWithErrors, exception)
                _endpointIDsWithErrors.Add(id)
            End If

            dgvEndpoints.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Hides the progress animation. Both worker threads post this as their final call.
    ''' </summary>
    Private Sub OnProcessingCompleted()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf OnProcessingCompleted))
        Else
            pbxProgress.Visible = False
        End If
    End Sub

#End Region ' Processing thread events

End Class
