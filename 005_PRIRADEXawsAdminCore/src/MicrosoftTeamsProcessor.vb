' Posts a rendered remark to a list of Teams channel webhooks, one channel after another.
' SendMicrosoftTeamsMessages resets the run state. ProcessNextMicrosoftTeamsChannel moves to the
' next channel, reports progress and asks the JSON exporter to render the remark for that
' channel's language, timezone and channel type. The exporter calls back into
' OnHTMLStringGenerationCompleted, which posts the content, reports the item result and calls
' ProcessNextMicrosoftTeamsChannel again. This callback chain, not a loop, walks the list. Index,
' channel, key and error flag are shared fields, so one instance runs one send at a time.
Imports PRIRADEX.aws.Admin.Core.Export
Imports PRIRADEX.aws.Admin.Core.Export.Remark

Imports RestSharp
Imports System.Net
Imports System.Net.Security

Public Class MicrosoftTeamsProcessor
	Inherits ExternalRecipientProcessor

	#Region "Private Read Only Properties"
	Private _jsonExporter As JsonStringExport
	#End Region

	#Region "Private Properties"
	Private _currentProcessingItemIndex As Integer
	Private _currentProcessingTeamsChannel As MicrosoftTeamsChannel
	''' <summary>
	''' Set when any channel's post fails. It is reported once, when all channels have been handled.
	''' </summary>
	Private _processingErrorsExisting As Boolean
	Private _remark As Remark
	Private _contentToRemarkExport As RemarkExportContent
	Private _contentId As Guid?
	Private _teamsChannels As IEnumerable(Of MicrosoftTeamsChannel)
	Private _itemKeyPrefix As String
	Private _currentProcessingItemKey As String
	#End Region

	#Region "Construction and Destruction"
    Public Sub New(remark As Remark, contentToRemarkExport As RemarkExportContent, contentId As Guid?, itemIdPrefix As String, processingItemIndexChanged As ProcessingItemChangedDelegate, itemProcessingCompletedChanged As ItemProcessingCompletedDelegate, serverCertificateValidation As RemoteCertificateValidationCallback, processingCompletedChanged As ProcessingCompletedDelegate, processingExceptionOccurred As ProcessingExceptionOccurredDelegate)
		MyBase.New(processingItemIndexChanged, itemProcessingCompletedChanged, serverCertificateValidation, processingCompletedChanged, processingExceptionOccurred)

		_remark = remark
		_contentToRemarkExport = contentToRemarkExport
		_contentId = contentId
		_itemKeyPrefix = itemIdPrefix

		' Every export finishes in OnHTMLStringGenerationCompleted, which is what carries the
		' processing on to the next channel.
		_jsonExporter = New JsonStringExport(AddressOf OnHTMLStringGenerationCompleted, True)
	End Sub
	#End Region

	#Region "Public Methods"
	Public Sub SendMicrosoftTeamsMessages(teamsChannels As IEnumerable(Of MicrosoftTeamsChannel))
        Try
            _teamsChannels = teamsChannels

            _processingErrorsExisting = False
            ' Starting at -1 lets the increment in ProcessNextMicrosoftTeamsChannel land on index
            ' 0 for the first channel.
            _currentProcessingItemIndex = -1
            _currentProcessingTeamsChannel = Nothing

            ProcessNextMicrosoftTeamsChannel()
        Catch ex As Exception
            If ProcessingExceptionOccurred IsNot Nothing Then
                ProcessingExceptionOccurred.Invoke(ex)
            Else
                Throw
            End If
        End Try
    End Sub

	Private Sub ProcessNextMicrosoftTeamsChannel()
        _currentProcessingItemIndex += 1
		' With three channels, indices 0, 1 and 2 are sent and index 3 reaches the completion
		' branch. An empty list completes at once, reporting False.
		If _currentProcessingItemIndex <= _teamsChannels.Count - 1 Then
			_currentProcessingTeamsChannel = _teamsChannels(_currentProcessingItemIndex)
			' The same key is used for the progress report and the item-completed report, so
			' callers can pair the two.
			_currentProcessingItemKey = _itemKeyPrefix & _currentProcessingTeamsChannel.ID.ToString
			ProcessingItemChanged.Invoke(_currentProcessingItemKey, _currentProcessingItemIndex, _teamsChannels.Count)
			
			_jsonExporter.Export(_remark, _contentToRemarkExport, _contentId, _currentProcessingTeamsChannel.Language, _currentProcessingTeamsChannel.Timezone, _currentProcessingTeamsChannel.ChannelType)
		Else
			' ServicePointManager is process-wide, so the certificate callback is cleared when the
			' run ends to keep it from applying to later HTTPS calls.
			ServicePointManager.ServerCertificateValidationCallback = Nothing
			ProcessingCompletedChanged.Invoke(_processingErrorsExisting)
		End If
	End Sub
	#End Region

	#Region "Private Methods"
	''' <summary>
	''' Any failure, whether from the connection or from a status rejected by CheckResponse, is
	''' caught and reported for this channel only. The call to move on sits outside the Try, so one
	''' bad webhook does not stop the remaining channels.
	''' </summary>
	Private Sub OnHTMLStringGenerationCompleted(htmlContent As String)
		Try
            ' The client gets only the scheme, host and port. The path and query go on the request.
            Dim client As New RestClient(_currentProcessingTeamsChannel.WebhookUri.GetLeftPart(UriPartial.Authority))
			client.UserAgent = ApplicationSettings.UserAgent
            client.Proxy = ProxySettings.GetCurrentProxy

			Dim request As New RestRequest(_currentProcessingTeamsChannel.WebhookUri.PathAndQuery, Method.POST)
			request.RequestFormat = DataFormat.Json
			' The rendered content is sent unchanged as the raw request body, with an
			' application/json content type.
			request.AddParameter("application/json", htmlContent, ParameterType.RequestBody)
			
			' Passing Nothing means no extra status codes are accepted, so only a status that
			' IsSuccessStatusCode accepts lets the post count as sent.
			CheckResponse(client.Execute(request), "C74A", Nothing)

			ItemProcessingCompletedChanged.Invoke(_currentProcessingItemKey, Nothing)
		Catch ex As Exception
			 _processingErrorsExisting = True

			ItemProcessingCompletedChanged.Invoke(_currentProcessingItemKey, ex)
		End Try

		ProcessNextMicrosoftTeamsChannel()
	End Sub

	''' <summary>
	''' First checks the caller's extra accepted codes and then the general success test. Anything
	''' else throws a MicrosoftTeamsException that carries the error ID, the status code and the
	''' response body.
	''' </summary>
	Private Shared Sub CheckResponse(response As IRestResponse, errorID As String, Optional optionalSuccessfulStatusCodes As HashSet(Of HttpStatusCode) = Nothing)
		If optionalSuccessfulStatusCodes IsNot Nothing AndAlso optionalSuccessfulStatusCodes.Contains(response.StatusCode) Then Return
		If response.StatusCode.IsSuccessStatusCode Then Return

		Throw New MicrosoftTeamsException(errorID, response.StatusCode, response.Content)
	End Sub
	#End Region
End Class
