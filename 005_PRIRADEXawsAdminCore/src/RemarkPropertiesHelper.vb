''' <summary>
''' Combines the ExternalId and Origin flags into one default RemarkProperties mask.
''' </summary>
Public Class RemarkPropertiesHelper
    Public Const DefaultNotCopyProperties As RemarkProperties = RemarkProperties.ExternalId Or RemarkProperties.Origin
End Class
