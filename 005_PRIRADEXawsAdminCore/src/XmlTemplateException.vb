' Exception for remark and template XML errors, raised with a flag-valued ExMsg code and a source
' id at Higher severity. Flags combine, so NotExisting Or InvalidFileExtension gives 3.
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling


''' <summary>
''' Remark, QuickRemark or RemarkTemplate related Exceptions
''' </summary>
Public Class XmlTemplateException
	Inherits AdminException(Of XmlTemplateException.ExMsg)

	<Flags>
	Public Enum ExMsg As Integer
		NotExisting = 1
		InvalidFileExtension = 2
		InvalidMessageType = 4
		UnexpectedError = 8
	End Enum

	Public Sub New(messageId As ExMsg, sourceId As String, Optional innerException As Exception = Nothing)
		MyBase.New(messageId, sourceId, ErrorSeverity.Higher, Nothing, Nothing, innerException)
	End Sub

	Protected Overrides Function GetMessageID() As Int32
		Return CInt(_messageID)
	End Function
End Class
