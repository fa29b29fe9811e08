' Runs a dialog that delivers remark export content to external email addresses and Microsoft
' Teams channels on two worker threads, shows per-recipient progress in a list view, and then
' records successful deliveries in the exported fragment data. The constructor indexes the content
' by remark id and counts recipients. Load builds one row per remark and recipient pair, keyed by
' the remark id text followed by the recipient id text, and starts both threads. The processors
' report back through callbacks that marshal to the UI thread. Completion waits under a lock for
' both the email and Teams sides, then persists the fragments and finalizes the UI.
Imports System.Collections.Concurrent
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.Utils.UI.Forms

Public Class frmExternalRecipientsProcessor

#Region "Constructor"

    ''' <summary>
    ''' Indexes the content by remark id, so two contents with the same remark id make
    ''' Dictionary.Add throw. The total counts remark and recipient pairs, which matches the rows
    ''' built in Load: two remarks with three addresses and one channel each give 8.
    ''' </summary>
    Public Sub New(exportContent As IEnumerable(Of ExportContent), exportedExternalFragmentsDataPerRemarkGroup As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup))
        _exportedExternalFragmentsDataPerRemarkGroup = exportedExternalFragmentsDataPerRemarkGroup

        For Each content As ExportContent In exportContent
            Me._exportContent.Add(content.Remark.Id, content)

            'Count all recipients to inform
            For Each recipient In content.EmailRecipients
                ' Keyed by recipient id alone, so a recipient that appears under several remarks
                ' keeps the type it was recorded with last.
                _recipientTypePerId(recipient.Key) = ExternalRecipientType.Email
                _totalExternalRecipientsToInform += 1
            Next

            For Each recipient In content.TeamsRecipients
                _recipientTypePerId(recipient.Key) = ExternalRecipientType.MicrosoftTeams
                ' The total is ReadOnly and can only be assigned here in the constructor.
                _totalExternalRecipientsToInform += 1
            Next
        Next

        InitializeComponent()
        ' Must run after InitializeComponent, because it fills imlStatus, which the designer code
        ' creates.
        SetupUI()
    End Sub

#End Region

#Region "Private vars"

    ''' <summary>
    ''' Outer key is the remark id and inner key the recipient id. Concurrent dictionaries are used
    ''' because success callbacks can arrive from both sending threads.
    ''' </summary>
    Private _SuccessfullyNotifiedRecipients As New ConcurrentDictionary(Of Guid, ConcurrentDictionary(Of Guid, ExternalRecipient))
    Private ReadOnly _exportContent As New Dictionary(Of Guid, ExportContent)
    Private _emailSendingThread As Thread
    Private _teamsSendingThread As Thread
    Private _processingErrorsExisting As Boolean = False
    ''' <summary>
    ''' Stays Nothing until the user answers the first certificate warning. After that the answer is
    ''' reused for every later validation on both threads.
    ''' </summary>
    Private _certificateCheckUserResponse As Boolean?
    ''' <summary>
    ''' Only incremented on the UI thread after marshalling, so it needs no lock. It counts started
    ''' recipients across both threads.
    ''' </summary>
    Private _notifyingRecipientCounter As Integer
    Private ReadOnly _totalExternalRecipientsToInform As Integer
    Private ReadOnly _recipientTypePerId As New Dictionary(Of Guid, ExternalRecipientType)
    Private _emailRecipientsProcessingCompleted As Boolean = False
    Private _microsoftTeamsRecipientsProcessingCompleted As Boolean = False
    ''' <summary>
    ''' Shared, so a single lock object serves every instance of this form.
    ''' </summary>
    Private Shared processCompletionLockObject As New Object
    ''' <summary>
    ''' Gets new delivery records merged into it in place, and is then persisted as a whole.
    ''' </summary>
    Private _exportedExternalFragmentsDataPerRemarkGroup As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup)
#End Region

#Region "Internal Types"

    ''' <summary>
    ''' Status of a process on an entity
    ''' </summary>
    Private Enum ProcessingState
        ''' <summary>
        ''' The member names double as image keys in imlStatus. PendingEmail and PendingTeams differ
        ''' only in their icon.
        ''' </summary>
        PendingEmail
        PendingTeams
        InProgress
        Completed
        CompletedWithErrors
    End Enum

    ''' <summary>
    ''' Parameters for the sending threads
    ''' </summary>
    Private Structure ThreadParams
        Public ExportContent As Dictionary(Of Guid, ExportContent)
    End Structure

    ''' <summary>
    ''' Structure containing key informations saved as list item ID 
    ''' </summary>
    Private Structure KeyInformation
        ''' <summary>
        ''' Parsed from a list item's Name by ExtractKeyInformation.
        ''' </summary>
        Public Property RemarkId As Guid
        Public Property RecipientId As Guid
    End Structure

    ''' <summary>
    ''' Structure representing a recipient and a type
    ''' </summary>
    Friend Structure ExternalRecipient
        Public Property Id As Guid
        Public Property Type As ExternalRecipientType
    End Structure

    Public Structure ExportContent
        Public Property Remark As Remark
        Public Property ContentId As Guid
        Public Property ContentType As RemarkExportContent
        Public Property EmailRecipients As Dictionary(Of Guid, EmailAddress)
        Public Property TeamsRecipients As Dictionary(Of Guid, MicrosoftTeamsChannel)
    End Structure
#End Region

#Region "internal properties"

    ''' <summary>
    ''' Gets all successful notified users; the recipients and remark guid together
    ''' </summary>
    Friend ReadOnly Property SuccessfullyNotifiedRecipients As ConcurrentDictionary(Of Guid, ConcurrentDictionary(Of Guid, ExternalRecipient))
        Get
            Return Me._SuccessfullyNotifiedRecipients
        End Get
    End Property

    ''' <summary>
    ''' Gets whether errors happened during processing
    ''' </summary>
    Friend ReadOnly Property ErrorsExisting As Boolean
        Get
            Return _processingErrorsExisting
        End Get
    End Property

#End Region

#Region "Private callback procedures"

    ''' <summary>
    ''' Processing item of entity has changed
    ''' </summary>
    Private Sub OnProcessingItemChanged(itemId As String, currentItemIndex As Integer, totalItems As Integer)
        ' The processor's own index and total are ignored. The form's counter over both threads is
        ' shown instead, e.g. "3 of 8" on the third start overall.
        If Me.InvokeRequired Then Me.BeginInvoke(New ExternalRecipientProcessor.ProcessingItemChangedDelegate(AddressOf OnProcessingItemChanged), itemId, currentItemIndex, totalItems) : Return 'Invoke or BeginInvoke cannot be called on a control until the window handle has been created. -> während die Sub bereits in InitializeComponent aufgerufen wird, bei der Nutzung des Admin Cockpit

        ' Reached only on the UI thread, because the line above re-posts the call when needed.
        _notifyingRecipientCounter += 1
        UpdateProgressText(String.Format(My.Resources.frmExternalRecipientsProcessor_ProgressText_InProgress, _notifyingRecipientCounter, _totalExternalRecipientsToInform))
        UpdateRecipientRow(itemId, ProcessingState.InProgress, Nothing)
    End Sub

    ''' <summary>
    ''' Processing item of entity has completed
    ''' </summary>
    Private Sub OnItemProcessingCompletedChanged(itemId As String, exception As Exception)
        ' Runs on the calling thread without marshalling; UpdateRecipientRow marshals itself. A
        ' race between ContainsKey and TryAdd is absorbed, because the losing TryAdd simply
        ' returns False.
        If exception Is Nothing Then ' Completed Without error
            UpdateRecipientRow(itemId, ProcessingState.Completed, Nothing)
            Dim keyInfo As KeyInformation = ExtractKeyInformation(itemId)
            If Not SuccessfullyNotifiedRecipients.ContainsKey(keyInfo.RemarkId) Then
                SuccessfullyNotifiedRecipients.TryAdd(keyInfo.RemarkId, New ConcurrentDictionary(Of Guid, ExternalRecipient))
            End If

            If Not SuccessfullyNotifiedRecipients(keyInfo.RemarkId).ContainsKey(keyInfo.RecipientId) Then
                ' The recipient type comes from the map built in the constructor, so it is stored
                ' alongside the id for later persistence.
                SuccessfullyNotifiedRecipients(keyInfo.RemarkId).TryAdd(keyInfo.RecipientId, New ExternalRecipient With {.Id = keyInfo.RecipientId, .Type = _recipientTypePerId(keyInfo.RecipientId)})
            End If
        Else ' Completed with error
            UpdateRecipientRow(itemId, ProcessingState.CompletedWithErrors, exception)
        End If
    End Sub

    ''' <summary>
    ''' If a certificate cannot be validated, this event is fired.
    ''' </summary>
    Private Function OnServerCertificateValidation(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        ' Checked before marshalling, so once the user has answered, worker threads get the result
        ' without a UI-thread round trip.
        If _certificateCheckUserResponse IsNot Nothing Then
            Return _certificateCheckUserResponse.Value
        End If

        If Me.InvokeRequired Then
            ' Synchronous Invoke is used instead of BeginInvoke because the worker thread needs
            ' the Boolean result. It blocks until the user answers the dialog.
            Return CBool(Me.Invoke(New System.Net.Security.RemoteCertificateValidationCallback(AddressOf OnServerCertificateValidation), sender, certificate, chain, sslPolicyErrors))
        End If

        ' A clean certificate is accepted without a prompt and without touching the cached answer.
        If sslPolicyErrors = SslPolicyErrors.None Then
            Return True
        Else
            Dim warningText As New Text.StringBuilder
            warningText.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_Prefix)
            warningText.AppendLine()
            ' Issuer and expiration are only shown when the server supplied a certificate.
            If Not (sslPolicyErrors And SslPolicyErrors.RemoteCertificateNotAvailable) = SslPolicyErrors.RemoteCertificateNotAvailable Then
                warningText.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateIssuer)
                warningText.AppendLine(certificate.Issuer)
                warningText.AppendLine()
                warningText.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateExpiration)
                warningText.AppendLine(certificate.GetExpirationDateString)
                warningText.AppendLine()
            End If
            warningText.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_ContinueQuestion)

            ' Button2 (No) is the default, so pressing Enter rejects the certificate.
            Dim dlgRes As DialogResult = MessageBox.Show(warningText.ToString, My.Resources.Common_ProductName,
                                                         MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            ' Caching the answer means a single Yes accepts, and a single No rejects, all later
            ' faulty certificates for both email and Teams.
            _certificateCheckUserResponse = dlgRes = Windows.Forms.DialogResult.Yes
            Return _certificateCheckUserResponse.Value
        End If
    End Function


    ''' <summary>
    ''' Processing on all email recipients has completed.
    ''' </summary>
    ''' <param name="completedWithErrors">Defines whether a processing error occured.</param>
    Private Sub OnEmailRecipientsProcessingCompletedChanged(completedWithErrors As Boolean)
        ' The flag is set under the same lock that OnProcessingCompleted reads it under, so the
        ' two sides cannot both miss each other's completion.
        SyncLock processCompletionLockObject
            _emailRecipientsProcessingCompleted = True
        End SyncLock
        OnProcessingCompleted(completedWithErrors)
    End Sub

    ''' <summary>
    ''' Processing on all msTeams recipients has completed.
    ''' </summary>
    ''' <param name="completedWithErrors">Defines whether a processing error occured.</param>
    Private Sub OnMicrosoftTeamsRecipientsProcessingCompletedChanged(completedWithErrors As Boolean)
        SyncLock processCompletionLockObject
            _microsoftTeamsRecipientsProcessingCompleted = True
        End SyncLock
        OnProcessingCompleted(completedWithErrors)
    End Sub

    Private Sub OnProcessingCompleted(completedWithErrors As Boolean)
        SyncLock processCompletionLockObject
            ' The results are stored and the UI is finalized only after both the email and the
            ' Teams sides have reported completion. The first report returns here.
            ' Errors are sticky: once set, a later successful completion does not clear the flag.
            _processingErrorsExisting = If(_processingErrorsExisting, True, completedWithErrors)
            ' With email done but Teams still running, this returns. The Teams report later finds
            ' both flags set and continues.
            If Not _emailRecipientsProcessingCompleted OrElse Not _microsoftTeamsRecipientsProcessingCompleted Then
                Return
            End If
        End SyncLock
        ' Runs outside the lock on the worker thread that reported last. Only the UI update below
        ' is marshalled.
        UpdateExportedExternalFragmentsInDataSource()
        UpdateUIAfterProcessingCompletion()
    End Sub

    Private Sub UpdateExportedExternalFragmentsInDataSource()
        Try

            Dim remarkOfRemarkGroup As New Dictionary(Of Guid, HashSet(Of Guid))
            For Each remark In _exportContent
                Dim remarkGroupId As Guid = remark.Value.Remark.RemarkGroup.ID
                If Not remarkOfRemarkGroup.ContainsKey(remarkGroupId) Then
                    remarkOfRemarkGroup.Add(remarkGroupId, New HashSet(Of Guid))
                End If
                remarkOfRemarkGroup(remarkGroupId).Add(remark.Value.Remark.Id)
            Next

            ' Each remark with at least one successful recipient is merged into its remark group's
            ' fragment list. The fragment is matched by content type and content id, and a new one
            ' with a fresh id is created when none matches. A remark or group missing from the
            ' supplied dictionary makes the indexer throw, and the Finally still runs.
            For Each remarkContent In SuccessfullyNotifiedRecipients
                Dim exportContent As ExportContent = _exportContent(remarkContent.Key)
                Dim remarkFragments = _exportedExternalFragmentsDataPerRemarkGroup(exportContent.Remark.RemarkGroup.ID).Remarks(exportContent.Remark.Id)
                Dim fragment = remarkFragments.FirstOrDefault(Function(exportedFragment) exportedFragment.Value.ContentType = exportContent.ContentType AndAlso exportedFragment.Value.ContentId = exportContent.ContentId)
                Dim fragmentId As Guid
                ' FirstOrDefault over key/value pairs returns a default pair with a Nothing value
                ' when nothing matches.
                If fragment.Value Is Nothing Then
                    fragmentId = Guid.NewGuid
                    remarkFragments.Add(New ExportedRemarkFragment(fragmentId, exportContent.ContentType, exportContent.ContentId, New List(Of ExternalRecipientInformation)))
                Else
                    fragmentId = fragment.Key
                End If
                For Each recipient In remarkContent.Value.Values
                    ' Remove then Add replaces an earlier record for the same recipient, so the
                    ' timestamp and type are refreshed rather than duplicated.
                    If remarkFragments(fragmentId).Recipients.ContainsKey(recipient.Id) Then remarkFragments(fragmentId).Recipients.Remove(recipient.Id)
                    remarkFragments(fragmentId).Recipients.Add(New ExternalRecipientInformation(recipient.Id, Date.Now, recipient.Type))
                Next
            Next
            ' Saves the whole dictionary, including groups that received no new recipients.
            ExportedRemarkFragments.UpdateExportedRemarkFragments(_exportedExternalFragmentsDataPerRemarkGroup)
        Finally
            ' Ends the data source's external recipient submission transaction even when the merge
            ' or the save throws. The exception still propagates to the calling thread.
            Data.DataSource.Current.StopExternalRecipientSubmissionTransaction()
        End Try
    End Sub

    ''' <summary>
    ''' Updates the UI after all processes are completed
    ''' </summary>
    Private Sub UpdateUIAfterProcessingCompletion()
        ' The close button only becomes visible here, once both sides have completed.
        If Me.InvokeRequired Then Me.BeginInvoke(New MethodInvoker(AddressOf UpdateUIAfterProcessingCompletion)) : Return

        btnClose.Visible = True
        If Not _processingErrorsExisting Then
            lblProgress.ForeColor = Color.Black
            lblProgress.Text = My.Resources.frmExternalRecipientsProcessor_ProgressText_CompletedSuccessful
        Else
            lblProgress.ForeColor = Color.Red
            lblProgress.Text = My.Resources.frmExternalRecipientsProcessor_ProgressText_CompletedWithErrors
        End If
    End Sub

    ''' <summary>
    ''' Process of a remark or its recipients was not successful
    ''' </summary>
    Private Sub OnProcessingExceptionOccurred(exception As Exception)
        ' Logs on whichever thread raised the error before switching to the UI thread.
        Logger.Instance.Log(exception, "41A4")

        If Me.InvokeRequired Then Me.BeginInvoke(New ExternalRecipientProcessor.ProcessingExceptionOccurredDelegate(AddressOf OnProcessingExceptionOccurred), exception) : Return 'Invoke or BeginInvoke cannot be called on a control until the window handle has been created. -> während die Sub bereits in InitializeComponent aufgerufen wird, bei der Nutzung des Admin Cockpit

        _processingErrorsExisting = True
        lblProgress.ForeColor = Color.Red
        lblProgress.Text = My.Resources.frmExternalRecipientsProcessor_ProgressText_CompletedWithErrors
        ErrorDialog.ShowError(exception, exception.Message)
        ' Setting DialogResult on a modally shown form starts closing it, and FormClosing cancels
        ' that while a sending thread is still alive.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

#Region "Form Events"

    Private Sub frmExternalRecipientsProcessor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Resets the cached certificate answer, so a new load of the form asks again.
        _certificateCheckUserResponse = Nothing
        lvwEmailRecipients.Items.Clear()
        lvwEmailRecipients.Groups.Clear()
        ' Restores the saved sort order, defaulting to the recipient column descending.
        lvwEmailRecipients.RestoreSortingSettings(My.Settings.ExternalRecipientsProcessorSortingColumnSettings, clmRecipient.Index, SortOrder.Descending)

        For Each Content As KeyValuePair(Of Guid, ExportContent) In _exportContent
            'Setup group header
            Dim group As New ListViewGroup(Content.Value.Remark.Id.ToString, TextConverter.XmlToPlainText(Content.Value.Remark.Reason.GetLocalization(Nothing), True))
            lvwEmailRecipients.Groups.Add(group)

            'Setup items
            For Each recipient As EmailAddress In Content.Value.EmailRecipients.Values
                ' The item key concatenates the remark id and the recipient id, the format
                ' ExtractKeyInformation later splits.
                lvwEmailRecipients.Items.Add(CreateRecipientRow(recipient, ExternalRecipientType.Email, group, Content.Key.ToString & recipient.ID.ToString))
            Next
            For Each channel In Content.Value.TeamsRecipients.Values
                lvwEmailRecipients.Items.Add(CreateRecipientRow(channel, ExternalRecipientType.MicrosoftTeams, group, Content.Key.ToString & channel.ID.ToString))
            Next
        Next

        _emailSendingThread = New Thread(New ParameterizedThreadStart(AddressOf SendMailsThread))
        ' Copies the UI thread's cultures, so resource strings and formatting produced on the
        ' workers match the UI language.
        _emailSendingThread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture
        _emailSendingThread.CurrentCulture = Thread.CurrentThread.CurrentCulture
        _teamsSendingThread = New Thread(New ParameterizedThreadStart(AddressOf SendTeamsMessagesThread))
        _teamsSendingThread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture
        _teamsSendingThread.CurrentCulture = Thread.CurrentThread.CurrentCulture

        Dim params As New ThreadParams
        params.ExportContent = _exportContent

        ' Both threads receive the same dictionary instance and only read it. These threads are
        ' foreground threads by default, so they keep the process alive until they finish.
        _emailSendingThread.Start(params)
        _teamsSendingThread.Start(params)
    End Sub

    Private Sub frmExternalRecipientsProcessor_Closing() Handles MyBase.Closing
        SaveColumnSettings()
    End Sub

    Private Sub lvwEmailRecipients_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvwEmailRecipients.MouseDoubleClick
        Dim lvhInfo As ListViewHitTestInfo = lvwEmailRecipients.HitTest(e.Location)
        If Not TypeOf lvhInfo?.Item?.Tag Is Exception Then Exit Sub

        Dim exception As Exception = DirectCast(lvhInfo.Item.Tag, Exception)
        ErrorDialog.ShowError(exception, exception.Message)
    End Sub

    Private Sub frmEmailProcessor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' On application exit it blocks until both threads finish. On any other close reason it
        ' refuses to close while either thread is alive.
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            If _emailSendingThread IsNot Nothing AndAlso _emailSendingThread.IsAlive Then
                _emailSendingThread.Join()
            End If
            If _teamsSendingThread IsNot Nothing AndAlso _teamsSendingThread.IsAlive Then
                _teamsSendingThread.Join()
            End If
        Else
            If _emailSendingThread IsNot Nothing AndAlso _emailSendingThread.IsAlive Then
                e.Cancel = True
            End If
            If _teamsSendingThread IsNot Nothing AndAlso _teamsSendingThread.IsAlive Then
                e.Cancel = True
            End If

            ' After a permitted close, focus returns to the owner form.
            If e.Cancel = False AndAlso Me.Owner IsNot Nothing Then
                Me.Owner.Select()
            End If
        End If
    End Sub

#End Region

#Region "Private Methods"

    Private Sub SetupUI()
        ' Registers one image per ProcessingState name, matching the ImageKey set in
        ' UpdateRecipientRow.
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.EmailExport)

        imlStatus.Images.Clear()
        imlStatus.Images.Add(ProcessingState.PendingEmail.ToString, My.Resources.Email)
        imlStatus.Images.Add(ProcessingState.PendingTeams.ToString, My.Resources.MicrosoftTeams)
        imlStatus.Images.Add(ProcessingState.InProgress.ToString, My.Resources.ArrowRight)
        imlStatus.Images.Add(ProcessingState.Completed.ToString, My.Resources.Include)
        imlStatus.Images.Add(ProcessingState.CompletedWithErrors.ToString, My.Resources.Exclude)
    End Sub

    ''' <summary>
    ''' Any other recipient type leaves state at its default PendingEmail, and the overload below
    ''' then throws NotImplementedException.
    ''' </summary>
    Private Function CreateRecipientRow(recipient As IObjectIdentity, recipientType As ExternalRecipientType, group As ListViewGroup, key As String) As ListViewItem
        Dim itm As New ListViewItem
        itm.Group = group
        Dim state As ProcessingState
        Select Case recipientType
            Case ExternalRecipientType.Email
                state = ProcessingState.PendingEmail
            Case ExternalRecipientType.MicrosoftTeams
                state = ProcessingState.PendingTeams
        End Select
        UpdateRecipientRow(itm, recipient, recipientType, state, key, Nothing)
        Return itm
    End Function

    ''' <summary>
    ''' Looks the row up by its Name key, then resolves the recipient object from that remark's
    ''' email or Teams dictionary according to the recorded type.
    ''' </summary>
    Private Sub UpdateRecipientRow(itemId As String, state As ProcessingState, exception As Exception)
        If Me.InvokeRequired Then Me.BeginInvoke(New System.Action(Of String, ProcessingState, Exception)(AddressOf UpdateRecipientRow), itemId, state, exception) : Return 'Invoke or BeginInvoke cannot be called on a control until the window handle has been created. -> während die Sub bereits in InitializeComponent aufgerufen wird, bei der Nutzung des Admin Cockpit

        Dim itm = lvwEmailRecipients.Items(itemId)

        Dim keyInfo As KeyInformation = ExtractKeyInformation(itemId)
        Dim recipientType As ExternalRecipientType = _recipientTypePerId(keyInfo.RecipientId)
        Dim recipient As IObjectIdentity
        Select Case recipientType
            Case ExternalRecipientType.Email
                recipient = _exportContent(keyInfo.RemarkId).EmailRecipients(keyInfo.RecipientId)
            Case ExternalRecipientType.MicrosoftTeams
                recipient = _exportContent(keyInfo.RemarkId).TeamsRecipients(keyInfo.RecipientId)
            Case Else
                Throw New NotImplementedException()
        End Select

        UpdateRecipientRow(itm, recipient, recipientType, state, itemId, exception)
    End Sub

    Private Sub UpdateRecipientRow(item As ListViewItem, recipient As IObjectIdentity, recipientType As ExternalRecipientType, status As ProcessingState, key As String, exception As Exception)
        ' Clearing SubItems also resets the first subitem, so the text is set again and the status
        ' ends up as the second column.
        item.SubItems.Clear()
        Select Case recipientType
            Case ExternalRecipientType.Email
                item.Text = CType(recipient, EmailAddress).Value
            Case ExternalRecipientType.MicrosoftTeams
                item.Text = CType(recipient, MicrosoftTeamsChannel).Name
            Case Else
                Throw New NotImplementedException()
        End Select

        item.ImageKey = status.ToString
        item.Name = key

        Dim statusText As String = String.Empty
        Select Case status
            Case ProcessingState.PendingEmail, ProcessingState.PendingTeams
                statusText = My.Resources.frmExternalRecipientsProcessor_StatusText_Pending
            Case ProcessingState.InProgress
                statusText = My.Resources.frmExternalRecipientsProcessor_StatusText_InProgress
                ' Pending states leave the row's color unchanged.
                item.ForeColor = Color.Black
            Case ProcessingState.Completed
                statusText = My.Resources.frmExternalRecipientsProcessor_StatusText_CompletedSuccessful
                item.ForeColor = Color.Green
            Case ProcessingState.CompletedWithErrors
                ' The exception is dereferenced here, so this state needs a non-Nothing exception;
                ' the callbacks only pass it on the error path.
                statusText = My.Resources.frmExternalRecipientsProcessor_StatusText_CompletedWithError & ": " & exception.Message.ToString
                item.ForeColor = Color.Red
                ' The Tag holds the exception so a double-click on the row can show its details.
                item.Tag = exception
        End Select

        item.EnsureVisible()
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, statusText))
    End Sub

    ''' <summary>
    ''' Does no marshalling itself; it is only called from OnProcessingItemChanged after that method
    ''' has switched to the UI thread.
    ''' </summary>
    Private Sub UpdateProgressText(text As String)
        lblProgress.Text = text
    End Sub

    ''' <summary>
    ''' Processes the remarks one after another with one EmailProcessor each. An exception stops the
    ''' remaining remarks on this thread only, while the Teams thread keeps running.
    ''' </summary>
    Private Sub SendMailsThread(param As Object)
        Try
            Dim params As ThreadParams = CType(param, ThreadParams)

            For Each content As KeyValuePair(Of Guid, ExportContent) In params.ExportContent
                Dim processor As New EmailProcessor(content.Value.Remark, content.Value.ContentType, content.Value.ContentId, content.Value.Remark.Id.ToString, AddressOf OnProcessingItemChanged, AddressOf OnItemProcessingCompletedChanged,
                                                    AddressOf OnServerCertificateValidation, AddressOf OnEmailRecipientsProcessingCompletedChanged, AddressOf OnProcessingExceptionOccurred)

                processor.SendEmails(content.Value.EmailRecipients.Values)
            Next
        Catch ex As Exception
            OnProcessingExceptionOccurred(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Teams counterpart of SendMailsThread. It reports through the same item callbacks but through
    ''' its own completion callback.
    ''' </summary>
    Private Sub SendTeamsMessagesThread(param As Object)
        Try
            Dim params As ThreadParams = CType(param, ThreadParams)

            For Each content As KeyValuePair(Of Guid, ExportContent) In params.ExportContent
                Dim processor As New MicrosoftTeamsProcessor(content.Value.Remark, content.Value.ContentType, content.Value.ContentId, content.Value.Remark.Id.ToString, AddressOf OnProcessingItemChanged, AddressOf OnItemProcessingCompletedChanged,
                                                    AddressOf OnServerCertificateValidation, AddressOf OnMicrosoftTeamsRecipientsProcessingCompletedChanged, AddressOf OnProcessingExceptionOccurred)

                processor.SendMicrosoftTeamsMessages(content.Value.TeamsRecipients.Values)
            Next
        Catch ex As Exception
            OnProcessingExceptionOccurred(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Guid.ToString gives 36 characters by default, so a 72-character key splits into the remark
    ''' id at 0..35 and the recipient id at 36..71.
    ''' </summary>
    Private Function ExtractKeyInformation(itemId As String) As KeyInformation
        Dim guideLength = Guid.Empty.ToString.Length
        Dim relatedRemarkId As Guid = New Guid(itemId.Substring(0, guideLength))
        Dim recipientId As Guid = New Guid(itemId.Substring(guideLength, guideLength))

        Return New KeyInformation With {.RemarkId = relatedRemarkId, .RecipientId = recipientId}
    End Function

    ''' <summary>
    ''' Stores the list view's sorting in the user settings. A failing save is logged only, so
    ''' closing continues.
    ''' </summary>
    Private Sub SaveColumnSettings()
        lvwEmailRecipients.SaveSortingSettings(My.Settings.ExternalRecipientsProcessorSortingColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "1143")
        End Try
    End Sub

#End Region

End Class
