Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Confirms that a template of one target type (desktop or mobile) is used for a message of the
''' other type, which converts its content; RemarkTemplateTypeMismatch shows the details.
''' </summary>
Public Class frmRemarkTemplateTargetTypeMismatch

    Public Sub New(sourceType As RemarkTemplateTargetType, targetType As RemarkTemplateTargetType)
        InitializeComponent()
        uclTypeMismatch.SourceType = sourceType
        uclTypeMismatch.TargetType = targetType
    End Sub

End Class
