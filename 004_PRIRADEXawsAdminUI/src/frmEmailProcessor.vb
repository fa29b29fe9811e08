' Sends the export e-mails for a set of remarks on a background thread and shows each recipient's
' progress in a list view grouped by remark. The constructor indexes the content by remark id and
' counts all recipients. Load builds one group per remark and one row per recipient, then starts
' the thread, which runs one EmailProcessor per remark. The processor's callbacks arrive off the
' UI thread and are marshalled back before they touch controls or fields. Row keys join the remark
' id and recipient id, and the callbacks split them again to find the recipient and record
' successful sends.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports PRIRADEX.Utils.UI
Imports System.Text

Public Class frmEmailProcessor

#Region "Private types"

    ''' <summary>
    ''' State of one recipient row; each name's ToString is also the image key in imlStatus, which
    ''' is how SetupUI and UpdateRecipientRow stay matched.
    ''' </summary>
    Private Enum ProcessingState
        Pending
        InProgress
        Completed
        CompletedWithErrors
    End Enum

    ''' <summary>
    ''' One remark's export job: what content to send and to whom, with recipients keyed by their
    ''' id.
    ''' </summary>
    Public Structure ExportContent
        Public Property Remark As Remark
        Public Property ContentId As Guid
        Public Property ContentType As RemarkExportContent
        Public Property Recipients As Dictionary(Of Guid, EmailAddress)
    End Structure

    ''' <summary>
    ''' Carries the content dictionary through Thread.Start's single Object argument; the structure
    ''' holds the same dictionary reference, not a copy.
    ''' </summary>
    Private Structure ThreadParams
        Public ExportContent As Dictionary(Of Guid, ExportContent)
    End Structure
#End Region

#Region "Private members"

    Private ReadOnly _exportContent As Dictionary(Of Guid, ExportContent)
    Private _emailSendingThread As Thread
    Private _processingErrorsExisting As Boolean = False
    ''' <summary>
    ''' Cached answer to the certificate warning; Nothing means the user has not been asked yet in
    ''' this run.
    ''' </summary>
    Private _certificateCheckUserResponse As Boolean?
    ''' <summary>
    ''' Counts started sends across all remarks; changed only on the UI thread.
    ''' </summary>
    Private _sendEmailCounter As Integer
    ''' <summary>
    ''' Sum of Recipients.Count over all entries, e.g. remarks with 3 and 2 recipients give 5.
    ''' </summary>
    Private ReadOnly _totalEmailsToSend As Integer

#End Region

#Region "Constructor"

    Public Sub New(exportContent As IEnumerable(Of ExportContent))
        _exportContent = New Dictionary(Of Guid, ExportContent)

        For Each currentContent In exportContent
            ' Keyed by Remark.Id, so two entries for the same remark make Add throw.
            _exportContent.Add(currentContent.Remark.Id, currentContent)
            _totalEmailsToSend += currentContent.Recipients.Count
        Next

        InitializeComponent()
        ' Runs after InitializeComponent because it fills the imlStatus control created there.
        SetupUI()
    End Sub

#End Region

#Region "Internal properties"

    ''' <summary>
    ''' Remark id to the recipient ids sent without an exception; each recipient id is added at most
    ''' once per remark.
    ''' </summary>
    Friend ReadOnly Property SuccessfullySentEmails As Dictionary(Of Guid, List(Of Guid)) = New Dictionary(Of Guid, List(Of Guid))
    Friend ReadOnly Property ErrorsExisting As Boolean
        Get
            Return _processingErrorsExisting
        End Get
    End Property

#End Region

#Region "Form events"

    Private Sub frmEmailProcessor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cleared so every showing of the form asks about an invalid certificate again.
        _certificateCheckUserResponse = Nothing

        lvwEmailRecipients.Items.Clear()
        lvwEmailRecipients.Groups.Clear()

        For Each contentKeyValuePair In _exportContent
            ' Group name is the remark id text; its header is the remark's reason converted from
            ' XML to plain text.
            Dim remarkGroup As New ListViewGroup(contentKeyValuePair.Value.Remark.Id.ToString(), TextConverter.XmlToPlainText(contentKeyValuePair.Value.Remark.Reason.GetLocalization(Nothing), True))
            lvwEmailRecipients.Groups.Add(remarkGroup)

            For Each currentEmail In contentKeyValuePair.Value.Recipients.Values
                ' Key is the two id strings joined, e.g. two 36-character GUID strings give a
                ' 72-character key that UpdateRecipientRow splits at 36.
                Dim listItemKey = contentKeyValuePair.Key.ToString & currentEmail.ID.ToString
                lvwEmailRecipients.Items.Add(CreateRecipientRow(currentEmail, remarkGroup, listItemKey))
            Next
        Next

        'Start the thread
        _emailSendingThread = New Thread(AddressOf SendMailsThread)

        'Set the cultures for the thread to the same from main thread to
        'ensure the correct languages are used for logged exceptions!
        _emailSendingThread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture
        _emailSendingThread.CurrentCulture = Thread.CurrentThread.CurrentCulture

        Dim params = New ThreadParams With {
            .ExportContent = _exportContent
        }

        ' Started only after every row exists, so callbacks can look their rows up by key.
        _emailSendingThread.Start(params)
    End Sub

    Private Sub lvwEmailRecipients_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvwEmailRecipients.MouseDoubleClick
        Dim hitTestResult = lvwEmailRecipients.HitTest(e.Location)
        If hitTestResult IsNot Nothing AndAlso hitTestResult.Item IsNot Nothing Then
            ' Only failed rows carry an exception in Tag; for other rows this is Nothing and the
            ' double click does nothing.
            Dim exception = DirectCast(hitTestResult.Item.Tag, Exception)
            If exception IsNot Nothing Then
                Utils.UI.Forms.ErrorDialog.ShowError(exception, exception.Message)
            End If
        End If
    End Sub

    Private Sub frmEmailProcessor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            'The mainform closes the application hence wait for threads ending
            If _emailSendingThread IsNot Nothing AndAlso _emailSendingThread.IsAlive Then
                ' Waits until sending has finished, pumping messages so calls that the sending
                ' thread makes through Invoke can complete.
                While Not _emailSendingThread.Join(100)
                    System.Windows.Forms.Application.DoEvents()
                End While
                ' Leaves e.Cancel unset, so the application exit goes on once sending has ended.
                Exit Sub
            End If
        Else
            'User cancelled via button or closing
            If _emailSendingThread IsNot Nothing AndAlso _emailSendingThread.IsAlive Then
                'There is a live thread, so cancel the form closing until the thread ends
                e.Cancel = True
            End If

            'If closing the form is allowed => select the owner form again
            If Not e.Cancel AndAlso Me.Owner IsNot Nothing Then
                ' Reached only when closing is allowed.
                Me.Owner.Select()
            End If
        End If
    End Sub

#End Region

#Region "Private methods"

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.EmailExport)

        imlStatus.Images.Clear()
        ' Each image is keyed by the state's name, the same string UpdateRecipientRow assigns to
        ' ImageKey.
        imlStatus.Images.Add(ProcessingState.Pending.ToString, My.Resources.Email)
        imlStatus.Images.Add(ProcessingState.InProgress.ToString, My.Resources.ArrowRight)
        imlStatus.Images.Add(ProcessingState.Completed.ToString, My.Resources.Include)
        imlStatus.Images.Add(ProcessingState.CompletedWithErrors.ToString, My.Resources.Exclude)
    End Sub

    Private Function CreateRecipientRow(recipient As EmailAddress, group As ListViewGroup, key As String) As ListViewItem
        Dim recipientItem As New ListViewItem
        recipientItem.Group = group
        ' New rows always start as Pending with no exception.
        UpdateRecipientRow(recipientItem, recipient, ProcessingState.Pending, key, Nothing)

        Return recipientItem
    End Function

    ''' <summary>
    ''' Finds the row by key and recovers its recipient: the first 36 characters (the length of a
    ''' GUID string) are the remark id, the rest the recipient id.
    ''' </summary>
    Private Sub UpdateRecipientRow(itemId As String, state As ProcessingState, exception As Exception)
        Dim item = lvwEmailRecipients.Items(itemId)

        Dim contentIdLength = Guid.Empty.ToString.Length

        Dim remarkId = New Guid(itemId.Substring(0, contentIdLength))
        Dim recipientId = New Guid(itemId.Substring(contentIdLength))
        ' Throws if either id is not in the content given to the constructor.
        Dim recipient = _exportContent(remarkId).Recipients(recipientId)
        UpdateRecipientRow(item, recipient, state, itemId, exception)
    End Sub

    ''' <summary>
    ''' Rewrites the whole row on each state change; clearing the subitems first keeps a single
    ''' status column after the one added at the end.
    ''' </summary>
    Private Sub UpdateRecipientRow(item As ListViewItem, recipient As EmailAddress, status As ProcessingState, key As String, exception As Exception)
        item.SubItems.Clear()
        item.Text = recipient.Value
        item.ImageKey = status.ToString
        item.Name = key

        Dim text As String = String.Empty
        Select Case status
            ' Pending keeps the current text color.
            Case ProcessingState.Pending
                text = My.Resources.frmEmailProcessor_StatusText_Pending
            Case ProcessingState.InProgress
                'Switch the color and text of the status
                text = My.Resources.frmEmailProcessor_StatusText_InProgress
                item.ForeColor = Color.Black
            Case ProcessingState.Completed
                'Switch the color and text of the status
                text = My.Resources.frmEmailProcessor_StatusText_CompletedSuccessful
                item.ForeColor = Color.Green
            Case ProcessingState.CompletedWithErrors
                'Switch the color and text of the status
                text = My.Resources.frmEmailProcessor_StatusText_CompletedWithError & ": " & exception.Message.ToString
                item.ForeColor = Color.Red
                ' Kept so a double click on the row can show the full error.
                item.Tag = exception
        End Select

        ' Scrolls the list so the row being changed stays in view.
        item.EnsureVisible()
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, text))
    End Sub

    Private Sub UpdateProgressText(text As String)
        lblProgress.Text = text
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and handles the remarks one after another; the next processor is
    ''' created only after SendEmails returns. Any exception ends the loop, so later remarks are not
    ''' sent, and is passed to OnProcessingExceptionOccurred, which marshals to the UI thread.
    ''' </summary>
    Private Sub SendMailsThread(param As Object)
        Try
            'Convert the unspecific parameter to its original
            Dim params = DirectCast(param, ThreadParams)

            For Each content In params.ExportContent
                Dim processor = New EmailProcessor(content.Value.Remark,
                                                   content.Value.ContentType,
                                                   content.Value.ContentId,
                                                   content.Value.Remark.Id.ToString,
                                                   New EmailProcessor.ProcessingItemChangedDelegate(AddressOf OnProcessingItemChanged),
                                                   New EmailProcessor.ItemProcessingCompletedDelegate(AddressOf OnItemProcessingCompletedChanged),
                                                   New RemoteCertificateValidationCallback(AddressOf OnServerCertificateValidation),
                                                   New EmailProcessor.ProcessingCompletedDelegate(AddressOf OnProcessingCompletedChanged),
                                                   New EmailProcessor.ProcessingExceptionOccurredDelegate(AddressOf OnProcessingExceptionOccurred))

                processor.SendEmails(content.Value.Recipients.Values)

            Next
        Catch exception As Exception
            OnProcessingExceptionOccurred(exception)
        End Try
    End Sub

#End Region

#Region "Email processor events"

    ''' <summary>
    ''' The processor's index and total are not used; the form counts across all remarks instead,
    ''' e.g. the third started send of 5 passes 3 and 5 to the progress text.
    ''' </summary>
    Private Sub OnProcessingItemChanged(itemId As String, currentItemIndex As Integer, totalItems As Integer)
        If InvokeRequired Then
            ' BeginInvoke posts the call without blocking the worker thread.
            BeginInvoke(New EmailProcessor.ProcessingItemChangedDelegate(AddressOf OnProcessingItemChanged), itemId, currentItemIndex, totalItems)
            Exit Sub
        End If

        'Increase the email counter by 1
        _sendEmailCounter += 1

        UpdateProgressText(String.Format(My.Resources.frmEmailProcessor_ProgressText_EmailInProgress, _sendEmailCounter, _totalEmailsToSend))
        UpdateRecipientRow(itemId, ProcessingState.InProgress, Nothing)
    End Sub

    Private Sub OnItemProcessingCompletedChanged(itemId As String, exception As Exception)
        If InvokeRequired Then
            BeginInvoke(New EmailProcessor.ItemProcessingCompletedDelegate(AddressOf OnItemProcessingCompletedChanged), itemId, exception)
            Exit Sub
        End If

        If exception Is Nothing Then
            UpdateRecipientRow(itemId, ProcessingState.Completed, Nothing)

            ' Same 36-character split as in UpdateRecipientRow.
            Dim remarkId = New Guid(itemId.Substring(0, Guid.Empty.ToString.Length))
            Dim recipientId = New Guid(itemId.Substring(Guid.Empty.ToString.Length))
            If Not SuccessfullySentEmails.ContainsKey(remarkId) Then
                SuccessfullySentEmails.Add(remarkId, New List(Of Guid))
            End If

            ' Guards against recording one recipient twice if its completion is reported again.
            If Not SuccessfullySentEmails(remarkId).Any(Function(item) item = recipientId) Then
                SuccessfullySentEmails(remarkId).Add(recipientId)
            End If
        Else
            UpdateRecipientRow(itemId, ProcessingState.CompletedWithErrors, exception)
        End If
    End Sub

    ''' <summary>
    ''' Once the user has answered, that answer is returned for every later check without asking
    ''' again or looking at policyErrors.
    ''' </summary>
    Private Function OnServerCertificateValidation(sender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) As Boolean
        'Check if we have serveral incidents and the user already responded to the dialog box
        If _certificateCheckUserResponse.HasValue Then
            Return _certificateCheckUserResponse.Value
        End If

        If InvokeRequired Then
            ' Invoke rather than BeginInvoke, because the caller needs the Boolean; the worker
            ' thread blocks until the UI thread answers, which is why FormClosing pumps messages
            ' while waiting.
            Return DirectCast(Invoke(New RemoteCertificateValidationCallback(AddressOf OnServerCertificateValidation),
                                     sender, certificate, chain, policyErrors),
                              Boolean)
        End If

        If policyErrors = SslPolicyErrors.None Then
            Return True
        End If

        Dim errorString = New StringBuilder
        errorString.AppendLine(My.Resources.frmEmailProcessor_CertificateCheck_VerificationWarning_Prefix)
        errorString.AppendLine()

        ' Issuer and expiry are shown only when the server presented a certificate.
        If (policyErrors And SslPolicyErrors.RemoteCertificateNotAvailable) = 0 Then
            errorString.AppendLine(My.Resources.frmEmailProcessor_CertificateCheck_VerificationWarning_CertificateIssuer)
            errorString.AppendLine(certificate.Issuer)
            errorString.AppendLine()
            errorString.AppendLine(My.Resources.frmEmailProcessor_CertificateCheck_VerificationWarning_CertificateExpiration)
            errorString.AppendLine(certificate.GetExpirationDateString)
            errorString.AppendLine()
        End If

        errorString.AppendLine(My.Resources.frmEmailProcessor_CertificateCheck_VerificationWarning_ContinueQuestion)
        ' The default button is No, so pressing Enter rejects the certificate.
        Dim response = MessageBox.Show(errorString.ToString, My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        ' Stored so later checks in this run reuse the answer.
        _certificateCheckUserResponse = response = DialogResult.Yes
        Return _certificateCheckUserResponse.Value
    End Function

    ''' <summary>
    ''' Each processor gets this callback, so if it is called for more than one remark, the latest
    ''' flag replaces the stored one.
    ''' </summary>
    Private Sub OnProcessingCompletedChanged(completedWithErrors As Boolean)
        If InvokeRequired Then
            BeginInvoke(New EmailProcessor.ProcessingCompletedDelegate(AddressOf OnProcessingCompletedChanged), completedWithErrors)
            Exit Sub
        End If

        _processingErrorsExisting = completedWithErrors

        ' The close button becomes visible only here.
        btnClose.Visible = True

        If Not completedWithErrors Then
            lblProgress.ForeColor = Color.Black
            lblProgress.Text = My.Resources.frmEmailProcessor_ProgressText_CompletedSuccessful
        Else
            lblProgress.ForeColor = Color.Red
            lblProgress.Text = My.Resources.frmEmailProcessor_ProgressText_CompletedWithErrors
        End If
    End Sub

    ''' <summary>
    ''' Records the error, shows it to the user, and sets DialogResult to Cancel; for a modally
    ''' shown form this starts closing, which FormClosing cancels while the thread is still alive.
    ''' </summary>
    Private Sub OnProcessingExceptionOccurred(exception As Exception)
        If InvokeRequired Then
            BeginInvoke(New EmailProcessor.ProcessingExceptionOccurredDelegate(AddressOf OnProcessingExceptionOccurred), exception)
            Exit Sub
        End If

        Logger.Instance.Log(exception, "41A4")

        _processingErrorsExisting = True

        lblProgress.ForeColor = Color.Red
        lblProgress.Text = My.Resources.frmEmailProcessor_ProgressText_CompletedWithErrors

        Utils.UI.Forms.ErrorDialog.ShowError(exception, exception.Message)
        ' Set after the error dialog closes, so closing starts only once the user has seen the
        ' error.
        DialogResult = DialogResult.Cancel
    End Sub

#End Region

End Class
