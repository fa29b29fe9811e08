' Sends one Microsoft Teams message to a single channel as a preview and shows the result in a
' status label and icon. On load the send is started on a background thread. A
' MicrosoftTeamsProcessor, built from the form's remark, export content type and content id, then
' calls back into the form for certificate checks, completion and exceptions. Callbacks that
' arrive off the UI thread are passed to it with Invoke or BeginInvoke before any control is
' touched. The user's answer to a certificate warning is cached by certificate hash and policy
' errors, so repeated checks of the same case don't ask again.
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports PRIRADEX.aws.Admin.Core

Public Class frmMicrosoftTeamsPreview
    ''' <summary>
    ''' These four read-only values are set only in the constructor and are read later on the worker
    ''' thread when the processor is built.
    ''' </summary>
    Private ReadOnly Property _previewChannel As MicrosoftTeamsChannel
    Private ReadOnly Property _remark As Remark
    Private ReadOnly Property _exportContentType As Core.Export.Remark.RemarkExportContent
    Private ReadOnly Property _contentId As Guid
    ''' <summary>
    ''' Stays Nothing until the user has answered a certificate warning; it is always read together
    ''' with the key below, which records the case that answer covers.
    ''' </summary>
    Private _certificateCheckUserResponse As Boolean?
    Private _certificateCheckCertificateKey As String

    Public Sub New(previewChannel As MicrosoftTeamsChannel, remark As Remark, exportContentType As Core.Export.Remark.RemarkExportContent, remarkContentId As Guid)
        InitializeComponent()

        _previewChannel = previewChannel
        _remark = remark
        _exportContentType = exportContentType
        _contentId = remarkContentId
    End Sub

    Private Sub frmMicrosoftTeamsChannelDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = NativeMethods.IconFromBitmap(My.Resources.MicrosoftTeams)

        ' The width is held at its current value, and the height can grow no taller than the
        ' primary screen.
        MaximumSize = New Size(Width, Screen.PrimaryScreen.Bounds.Height)

        lblStatus.Text = My.Resources.frmMicrosoftTeamsPreview_ProgressText_SendingPreview

        ' Returns at once, so Load finishes and the form appears while the message is still being
        ' sent.
        SendingTeamsMessageAsync()

        btnClose.Select()
    End Sub

    Private Sub SendingTeamsMessageAsync()
        Dim asyncInvocationDelegate As System.Action = AddressOf SendingTeamsMessage
        asyncInvocationDelegate.BeginInvoke(Nothing, Nothing)
    End Sub

    Private Sub SendingTeamsMessage()
        Dim microsoftTeamsProcessor = New MicrosoftTeamsProcessor(_remark, _
                                                                  _exportContentType, _
                                                                  _contentId, _
                                                                  _remark.Id.ToString(), _
                                                                  New ExternalRecipientProcessor.ProcessingItemChangedDelegate(AddressOf OnProcessingItemChanged), _
                                                                  New ExternalRecipientProcessor.ItemProcessingCompletedDelegate(AddressOf OnItemProcessingCompletedChanged), _
                                                                  New RemoteCertificateValidationCallback(AddressOf OnServerCertificateValidation), _
                                                                  New ExternalRecipientProcessor.ProcessingCompletedDelegate(AddressOf OnProcessingCompletedChanged), _
                                                                  New ExternalRecipientProcessor.ProcessingExceptionOccurredDelegate(AddressOf OnProcessingExceptionOccurred))

        ' Only the preview channel is passed, as a list of one.
        microsoftTeamsProcessor.SendMicrosoftTeamsMessages(New List(Of MicrosoftTeamsChannel) From {_previewChannel})
    End Sub

    Private Sub OnProcessingItemChanged(itemId As String, currentItemIndex As Integer, totalItems As Integer)
        'Not implemented
    End Sub

    Private Sub OnItemProcessingCompletedChanged(itemId As String, exception As Exception)
        'Not implemented
    End Sub

    Private Function OnServerCertificateValidation(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        ' A certificate with no policy errors is accepted without asking.
        If sslPolicyErrors = SslPolicyErrors.None Then
            Return True
        End If

        Dim certificateKey As String = GetCertificateCheckKey(certificate, sslPolicyErrors)

        ' A stored answer is reused only when both the hash and the error flags match the last
        ' prompt.
        If _certificateCheckUserResponse.HasValue AndAlso String.Equals(_certificateCheckCertificateKey, certificateKey, StringComparison.Ordinal) Then
            Return _certificateCheckUserResponse.Value
        End If

        If InvokeRequired Then
            ' Invoke waits for the result because the worker needs the Boolean. The re-entered
            ' call then runs the cache check again on the UI thread.
            Return CBool(Invoke(New RemoteCertificateValidationCallback(AddressOf OnServerCertificateValidation), sender, certificate, chain, sslPolicyErrors))
        End If

        Dim sb As New StringBuilder

        sb.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_Prefix)
        sb.AppendLine()

        ' Issuer and expiration are shown only when a certificate was actually received.
        If (sslPolicyErrors And Net.Security.SslPolicyErrors.RemoteCertificateNotAvailable) = 0 Then
            sb.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateIssuer)
            sb.AppendLine(certificate.Issuer)
            sb.AppendLine()
            sb.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateExpiration)
            sb.AppendLine(certificate.GetExpirationDateString())
            sb.AppendLine()
        End If

        sb.AppendLine(My.Resources.frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_ContinueQuestion)

        ' Button2 makes No the default, so pressing Enter rejects the certificate.
        Dim res As DialogResult = MessageBox.Show(sb.ToString(), _
                         My.Resources.Common_ProductName, _
                         MessageBoxButtons.YesNo, _
                         MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        ' Only the latest answer is kept, and a prompt for a different key overwrites it.
        _certificateCheckCertificateKey = certificateKey
        _certificateCheckUserResponse = (res = DialogResult.Yes)
        Return _certificateCheckUserResponse.Value
    End Function

    Private Shared Function GetCertificateCheckKey(certificate As X509Certificate, sslPolicyErrors As SslPolicyErrors) As String
        ' For example, hash "AB12" with RemoteCertificateNameMismatch (2) and
        ' RemoteCertificateChainErrors (4) gives "AB12|6". A missing certificate gives "|"
        ' followed by the number.
        Dim certificateHash As String = If(certificate Is Nothing, String.Empty, certificate.GetCertHashString())
        Return certificateHash & "|" & CInt(sslPolicyErrors).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub OnProcessingCompletedChanged(completedWithErrors As Boolean)
        ' This check runs before InvokeRequired because a form with no handle cannot take
        ' BeginInvoke.
        If IsDisposed OrElse Not IsHandleCreated Then
            Exit Sub
        End If

        If InvokeRequired Then
            ' BeginInvoke does not wait, so the worker goes on while the UI thread updates the
            ' controls.
            BeginInvoke(New ExternalRecipientProcessor.ProcessingCompletedDelegate(AddressOf OnProcessingCompletedChanged), completedWithErrors)
            Exit Sub
        End If

        Threading.Thread.Sleep(200)

        ' The error case shows the exclamation icon with red text and stops there. The channel
        ' name appears only on success.
        If completedWithErrors Then
            pbxStatus.Image = My.Resources.Exclamation
            lblStatus.ForeColor = Drawing.Color.Red
            lblStatus.Text = My.Resources.frmMicrosoftTeamsPreview_ProgressText_CompletedWithErrors

            Exit Sub
        End If

        pbxStatus.Image = My.Resources.TickGreen
        lblStatus.ForeColor = Drawing.Color.Black
        lblStatus.Text = String.Format(My.Resources.frmMicrosoftTeamsPreview_ProgressText_CompletedSuccessful, _previewChannel.Name)
    End Sub

    Private Sub OnProcessingExceptionOccurred(exception As Exception)
        If InvokeRequired Then
            BeginInvoke(New ExternalRecipientProcessor.ProcessingExceptionOccurredDelegate(AddressOf OnProcessingExceptionOccurred), exception)
            Exit Sub
        End If

        ' The exception is logged before the disposed check, so it is recorded even when the
        ' dialog is already gone.
        Logger.Instance.Log(exception, "D754")

        ' A closed dialog has no handle, so InvokeRequired is False and this runs on the worker.
        If IsDisposed OrElse Not IsHandleCreated Then
            Exit Sub
        End If

        Threading.Thread.Sleep(200)


        lblStatus.ForeColor = Drawing.Color.Red
        lblStatus.Text = My.Resources.frmMicrosoftTeamsPreview_ProgressText_CompletedWithErrors

        Utils.UI.Forms.ErrorDialog.ShowError(exception, exception.Message)

        ' Setting DialogResult closes the form when it was shown with ShowDialog.
        DialogResult = DialogResult.Cancel
    End Sub
End Class
