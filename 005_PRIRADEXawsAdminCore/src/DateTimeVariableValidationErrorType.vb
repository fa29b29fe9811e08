''' <summary>
''' Day limits vary with the month: day 31 raises DayOutOfRange for month 4, and day 29 does so
''' for month 2 in a non-leap year.
''' </summary>
Public Enum DateTimeVariableValidationErrorType
  NoSourceSpecified

  ''' <summary>
  ''' Year value is not inside allowed range (0-9999)
  ''' </summary>
  YearOutOfRange

  ''' <summary>
  ''' Month value is not inside allowed range (1-12)
  ''' </summary>
  MonthOutOfRange

  ''' <summary>
  ''' Month or day value is not inside allowed range for the respective month.
  ''' </summary>
  DayOutOfRange

  ''' <summary>
  ''' Hour value is not inside allowed range (0-23)
  ''' </summary>
  HourOutOfRange

  ''' <summary>
  ''' Minute value is not inside allowed range (0-59)
  ''' </summary>
  MinuteOutOfRange

  NoFormatSpecified
End Enum
