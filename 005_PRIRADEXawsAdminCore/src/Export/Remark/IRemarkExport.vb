Imports System.Globalization

Namespace Export.Remark

  ''' <summary>
  ''' Defines the methods to be implemented by the class which export a remark.
  ''' </summary>
  Public Interface IRemarkExport

    ''' <summary>
    ''' contentId may be Nothing. customTemplateType is typed Object and defaults to Nothing.
    ''' </summary>
    Sub Export(ByVal remark As PRIRADEX.aws.Admin.Core.Remark, ByVal contentToRemarkExport As RemarkExportContent, ByVal contentId? As Guid, ByVal culture As CultureInfo, ByVal timezone As TimeZoneInfo, Optional ByVal customTemplateType As Object = Nothing)

  End Interface

  Public Enum RemarkExportContent
    ''' <summary>
    ''' None = 0 is the value of an unset field. The rest number on implicitly: Message = 1 up to
    ''' ResolveMessage = 4.
    ''' </summary>
    None = 0
    Message
    Warning
    StatusUpdate
    ResolveMessage
  End Enum

End Namespace
