' Sends one remark as an HTML e-mail to each recipient in turn. SendEmails resets the run state
' and starts ProcessNextEmailAddress. That method advances the index, reports progress and asks
' HtmlStringExport to render the remark in the recipient's language and time zone. The exporter's
' callback, OnHTMLStringGenerationCompleted, builds the message, embeds local images as linked
' resources, sends it over SMTP, reports the item result and then calls ProcessNextEmailAddress
' again. Once the list is exhausted, the chain clears the certificate callback and reports
' completion together with whether any recipient failed.
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Export.Remark.HTML
Imports HtmlAgilityPack

Public Class EmailProcessor
  Inherits ExternalRecipientProcessor

#Region "Declarations"

  ''' <summary>
  ''' Created with OnHTMLStringGenerationCompleted as its callback, so every Export call leads back
  ''' into this class with the rendered HTML.
  ''' </summary>
  Private _htmlExporter As HtmlStringExport
  ''' <summary>
  ''' Starts at -1 and is incremented before use, so the first recipient gets index 0.
  ''' </summary>
  Private _currentProcessingItemIndex As Integer
  Private _currentProcessingEmailAddress As EmailAddress
  ''' <summary>
  ''' Set as soon as any recipient fails and handed to the completion callback at the end of the
  ''' run.
  ''' </summary>
  Private _processingErrorsExisting As Boolean

  ''' <summary>
  ''' One client, configured once in the constructor, is reused for every recipient.
  ''' </summary>
  Private _smtp As System.Net.Mail.SmtpClient

  Private _remark As Remark
  Private _contentToRemarkExport As Export.Remark.RemarkExportContent
  Private _contentId As Guid?
  Private _emailRecipients As IEnumerable(Of EmailAddress)

  Private _itemKeyPrefix As String
  ''' <summary>
  ''' Built as the prefix plus the recipient's ID, and identifies the item in the progress and
  ''' item-completed callbacks.
  ''' </summary>
  Private _currentProcessingItemKey As String
#End Region


#Region "Constructor"
    Public Sub New(remark As Remark, contentToRemarkExport As Export.Remark.RemarkExportContent, contentId As Guid?, itemIdPrefix As String,
                 processingItemIndexChanged As ProcessingItemChangedDelegate,
                 itemProcessingCompletedChanged As ItemProcessingCompletedDelegate,
                 serverCertificateValidation As Net.Security.RemoteCertificateValidationCallback,
                 processingCompletedChanged As ProcessingCompletedDelegate,
                 processingExceptionOccurred As ProcessingExceptionOccurredDelegate)
        MyBase.New(processingItemIndexChanged, itemProcessingCompletedChanged, serverCertificateValidation, processingCompletedChanged, processingExceptionOccurred)

        _remark = remark
        _contentToRemarkExport = contentToRemarkExport
        _contentId = contentId
        _itemKeyPrefix = itemIdPrefix

        _htmlExporter = New HtmlStringExport(AddressOf OnHTMLStringGenerationCompleted, True)

        ' The port setting is optional; without it the client uses its default SMTP port.
        If Settings.Instance.EmailSettings.Port.HasValue Then
            _smtp = New System.Net.Mail.SmtpClient(Settings.Instance.EmailSettings.Server, Settings.Instance.EmailSettings.Port.Value)
        Else
            _smtp = New System.Net.Mail.SmtpClient(Settings.Instance.EmailSettings.Server)
        End If
        _smtp.EnableSsl = Settings.Instance.EmailSettings.UseSSL
        ' Only explicitly configured credentials are sent; when none are configured the client
        ' authenticates with nothing.
        _smtp.UseDefaultCredentials = False
        If Settings.Instance.EmailSettings.Credentials IsNot Nothing Then
            _smtp.Credentials = New NetworkCredential(Settings.Instance.EmailSettings.Credentials.Username, Settings.Instance.EmailSettings.Credentials.Password)
        End If

    End Sub
#End Region


#Region "Public Methods"
    ''' <summary>
    ''' Exceptions raised while starting the chain go to ProcessingExceptionOccurred when a handler
    ''' is assigned and are rethrown otherwise. Send failures for a single recipient are caught in
    ''' the callback and reported per item instead.
    ''' </summary>
    Public Sub SendEmails(emailRecipients As IEnumerable(Of EmailAddress))

        Try
            _emailRecipients = emailRecipients
            _processingErrorsExisting = False

            _currentProcessingItemIndex = -1
            _currentProcessingEmailAddress = Nothing

            ProcessNextEmailAddress()

        Catch ex As Exception
            If ProcessingExceptionOccurred IsNot Nothing Then
                ProcessingExceptionOccurred.Invoke(ex)
            Else
                Throw
            End If
        End Try
    End Sub
#End Region


#Region "Private Methods"
    Private Sub ProcessNextEmailAddress()

        _currentProcessingItemIndex += 1

        ' Count and the index lookup both enumerate the sequence, so it must yield the same items
        ' in the same order on every pass. With three recipients the index runs 0, 1, 2, and at 3
        ' the completion branch runs.
        If _currentProcessingItemIndex <= _emailRecipients.Count - 1 Then
            _currentProcessingEmailAddress = _emailRecipients(_currentProcessingItemIndex)
            _currentProcessingItemKey = _itemKeyPrefix & _currentProcessingEmailAddress.ID.ToString

            ProcessingItemChanged.Invoke(_currentProcessingItemKey, _currentProcessingItemIndex, _emailRecipients.Count)

            ' Each recipient gets its own rendering in their culture and time zone; the finished
            ' HTML arrives in OnHTMLStringGenerationCompleted.
            _htmlExporter.Export(_remark, _contentToRemarkExport, _contentId, _currentProcessingEmailAddress.Language, _currentProcessingEmailAddress.Timezone)

        Else
            'Fertig
            'Die ServerCertificateValidationCallback-Funktionalitaet wieder gloeschen
            ServicePointManager.ServerCertificateValidationCallback = Nothing

            ' The certificate callback cleared just above is process-wide, so that reset affects
            ' every later connection in the process, not only this client.
            ProcessingCompletedChanged.Invoke(_processingErrorsExisting)
        End If
    End Sub


    ''' <summary>
    ''' Builds and sends the message for the current recipient. Any failure marks the run as having
    ''' errors and is reported for this item only; the message and its images are disposed in every
    ''' case, and the chain then moves on to the next recipient regardless of the outcome.
    ''' </summary>
    Private Sub OnHTMLStringGenerationCompleted(htmlContent As String)
        Dim mail As New System.Net.Mail.MailMessage
        Dim newImages As New List(Of Net.Mail.LinkedResource)
        Try
            mail.IsBodyHtml = True
            mail.BodyEncoding = System.Text.Encoding.UTF8

            mail.From = New System.Net.Mail.MailAddress(Settings.Instance.EmailSettings.SenderAddress, Settings.Instance.EmailSettings.SenderDisplayName, System.Text.Encoding.UTF8)

        Dim eMailSubject As String
            ' Uses the reason localized to the recipient's language when one exists; a recipient
            ' with no language, or a language the reason lacks, gets the default text.
            If _currentProcessingEmailAddress.Language IsNot Nothing AndAlso _remark.Reason.Contains(_currentProcessingEmailAddress.Language) Then
                eMailSubject = _remark.Reason.GetLocalization(_currentProcessingEmailAddress.Language)
            Else
                eMailSubject = _remark.Reason.Default
            End If

            Dim htmlDocument As New HtmlDocument()
            htmlDocument.LoadHtml(htmlContent)

            ' SelectNodes returns Nothing rather than an empty collection when no img has a src,
            ' which is why the result is checked before the loop.
            Dim imageNodes As HtmlAgilityPack.HtmlNodeCollection = htmlDocument.DocumentNode.SelectNodes(".//img[@src]")
            If imageNodes IsNot Nothing Then
                For Each imageNode In imageNodes
                    Dim srcAttribute As HtmlAgilityPack.HtmlAttribute = imageNode.Attributes("src")
                    Dim srcName As String = srcAttribute.Value
                    If Not String.IsNullOrWhiteSpace(srcName) Then
                        ' A relative src makes the Uri constructor throw, which fails this
                        ' recipient through the Catch block.
                        Dim srcUri As New Uri(srcName)
                        'Nur lokale Dateien erwuenscht. Alles andere wird nicht beachtet
                        If srcUri.Scheme = Uri.UriSchemeFile Then
                            Dim imageFileName As String = srcUri.LocalPath
                            ' For a file such as C:\img\logo.png the extension becomes png, giving
                            ' the MIME type image/png, a content ID of a new GUID plus .png, and a
                            ' src of cid: followed by that ID.
                            Dim extension As String = Path.GetExtension(imageFileName).TrimStart(".")
                            'Eine Guid als ContentId setzen, egal was fuer eine. Hier soll nur eine einindeutige ID da sein.
                            Dim contentId As String = String.Format("{0}.{1}", Guid.NewGuid(), extension)
                            Dim newSource As String = String.Format("cid:{0}", contentId)
                            Dim newImage As New LinkedResource(imageFileName, String.Format("image/{0}", extension))
                            newImage.ContentId = contentId
                            newImage.TransferEncoding = Net.Mime.TransferEncoding.Base64
                            newImage.ContentType.Name = contentId
                            newImage.ContentLink = New Uri(newSource)

                            'Das Image in der Email verlinken
                            srcAttribute.Value = newSource
                            newImages.Add(newImage)
                        End If
                    End If
                Next
                ' The DOM is serialized back only when img nodes were found, so unchanged HTML is
                ' passed through as it arrived.
                htmlContent = htmlDocument.DocumentNode.OuterHtml
            End If

            ' The images are attached to this view rather than to the message, so the cid
            ' references in its HTML resolve to them.
            Dim mailView As AlternateView = AlternateView.CreateAlternateViewFromString(htmlContent, Nothing, Net.Mime.MediaTypeNames.Text.Html)

            For Each newImage In newImages
                mailView.LinkedResources.Add(newImage)
            Next
            mail.AlternateViews.Add(mailView)

            ' An address text that MailAddressCollection cannot parse throws here and is reported
            ' as a failure for this recipient.
            mail.To.Add(_currentProcessingEmailAddress.Value)
            mail.Subject = TextConverter.RemoveFormatTagsInHtml(eMailSubject)

            'Mail verschicken
            _smtp.Send(mail)

            ' A Nothing exception tells the callback that this item succeeded.
            ItemProcessingCompletedChanged.Invoke(_currentProcessingItemKey, Nothing)

        Catch ex As Exception
            _processingErrorsExisting = True
            ItemProcessingCompletedChanged.Invoke(_currentProcessingItemKey, ex)
        Finally
            mail.Dispose()
            For Each newImage In newImages
                newImage.Dispose()
            Next
        End Try

        'Die naechste Email-Adresse bearbeiten
        ProcessNextEmailAddress()

    End Sub

#End Region
End Class
