' Base class for processors that notify external recipients. It holds five caller-supplied
' callbacks for derived classes to raise: item progress (id, index, total), per-item completion
' with an exception, overall completion with an error flag, unexpected exceptions, and server
' certificate validation. The constructor stores the callbacks as given, and any of them may be
' Nothing.
Imports System.Net.Security

Public MustInherit Class ExternalRecipientProcessor
	Protected ProcessingItemChanged As ProcessingItemChangedDelegate
	Protected ItemProcessingCompletedChanged As ItemProcessingCompletedDelegate
	Protected ServerCertificateValidation As RemoteCertificateValidationCallback
	Protected ProcessingCompletedChanged As ProcessingCompletedDelegate
	Protected ProcessingExceptionOccurred As ProcessingExceptionOccurredDelegate

	Public Delegate Sub ProcessingItemChangedDelegate(itemId As String, currentItemIndex As Integer, totalItems As Integer)

	Public Delegate Sub ItemProcessingCompletedDelegate(id As String, exception As Exception)

	Public Delegate Sub ProcessingCompletedDelegate(completedWithErrors As Boolean)

	Public Delegate Sub ProcessingExceptionOccurredDelegate(exception As Exception)

	Protected Sub New(processingItemIndexChanged As ProcessingItemChangedDelegate, itemProcessingCompletedChanged As ItemProcessingCompletedDelegate, serverCertificateValidation As RemoteCertificateValidationCallback, processingCompletedChanged As ProcessingCompletedDelegate, processingExceptionOccurred As ProcessingExceptionOccurredDelegate)
		Me.ProcessingItemChanged = processingItemIndexChanged
		Me.ItemProcessingCompletedChanged = itemProcessingCompletedChanged
		Me.ServerCertificateValidation = serverCertificateValidation
		Me.ProcessingCompletedChanged = processingCompletedChanged
		Me.ProcessingExceptionOccurred = processingExceptionOccurred

		If serverCertificateValidation IsNot Nothing Then
			' ServicePointManager's callback is a process-wide static, so assigning it here
			' changes certificate validation for every later request made through that API in the
			' process, not only this processor's. Passing Nothing leaves whatever callback was set
			' before in place.
			Net.ServicePointManager.ServerCertificateValidationCallback = Me.ServerCertificateValidation
		End If
	End Sub
End Class
