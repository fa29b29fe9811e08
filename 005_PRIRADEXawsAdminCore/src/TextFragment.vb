''' <summary>
''' Represents a piece of text remark-related data
''' </summary>
<Flags>
Public Enum TextFragment
  ''' <summary>
  ''' Remark reason
  ''' </summary>
  RemarkReason = 1

  ''' <summary>
  ''' Remark message
  ''' </summary>
  RemarkMessage = 2

  ''' <summary>
  ''' Early warning message
  ''' </summary>
  EarlyWarningMessage = 4

  ''' <summary>
  ''' Status update message
  ''' </summary>
  StatusUpdateMessage = 8

  ''' <summary>
  ''' Resolve message message
  ''' </summary>
  ResolveMessageMessage = 16

  ''' <summary>
  ''' All text fragments
  ''' </summary>
  All = RemarkReason + RemarkMessage + EarlyWarningMessage + StatusUpdateMessage + ResolveMessageMessage
End Enum
