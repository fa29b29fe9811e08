''' <summary>
''' None is 0, so an unset source reads as unspecified rather than as the remark's start time.
''' </summary>
Public Enum DateTimeVariableSource
  ''' <summary>
  ''' Not specified.
  ''' </summary>
  None

  ''' <summary>
  ''' Remark's start time.
  ''' </summary>
  MessageStartTime

  ''' <summary>
  ''' Remark's end time.
  ''' </summary>
  MessageEndTime

  ''' <summary>
  ''' Remark's current end time.
  ''' </summary>
  MessageCurrentEndTime

  ''' <summary>
  ''' Current fragment's start time.
  ''' </summary>
  FragmentStartTime

End Enum
