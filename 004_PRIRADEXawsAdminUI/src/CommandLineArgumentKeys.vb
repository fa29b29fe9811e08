' Defines string constants naming the command-line argument keys, so every caller uses one shared
' spelling for each key instead of repeating literals.
Imports Microsoft.VisualBasic
Imports System

Public Class CommandLineArgumentKeys
	''' <summary>
	''' Public Const values are copied into any assembly that references them, so changing a value
	''' requires rebuilding those callers.
	''' </summary>
	Public Const Language As String = "language"
	Public Const TemplateId As String = "templateId"
	Public Const TemplatePath As String = "templatePath"
	Public Const RemarkGroupId As String = "remarkGroupId"
	Public Const StartTime As String = "startTime"
	Public Const Mode As String = "mode"
	Public Const Action As String = "action"
    Public Const Publish As String = "publish"
    Public Const NotifyMobileClients As String = "notifyMobileClients"
    Public Const ExternalId As String = "externalId"
    Public Const Origin As String = "origin"
    Public Const CheckOrigin As String = "checkOrigin"
    Public Const DisplayDuration As String = "displayDuration"
    Public Const PresentationType As String = "presentationType"
    Public Const WaitIfBlocked As String = "waitIfBlocked"
    Public Const Threshold As String = "threshold"
    ''' <summary>
    ''' The values' casing differs, lowercase here and capitalized for Tenant, so a case-sensitive
    ''' lookup must match each exactly as written.
    ''' </summary>
    Public Const ContentType As String = "contenttype"
    Public Const Tenant As String = "Tenant"
End Class
