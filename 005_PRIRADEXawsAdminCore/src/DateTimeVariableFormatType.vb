''' <summary>
''' The summary examples show US English output. Other cultures give other words and orders.
''' YearMonth puts a two-digit month after the year, so single-digit months are zero-padded. None
''' is 0, so an unset format reads as no format.
''' </summary>
Public Enum DateTimeVariableFormatType
  ''' <summary>
  ''' No format is specified.
  ''' </summary>
  None

  ''' <summary>
  ''' e.g. 'July 03, 2023'
  ''' </summary>
  LongDate

  ''' <summary>
  ''' e.g. 'from July 03, 2023 at'
  ''' </summary>
  LongDateWithLiteral

  ''' <summary>
  ''' e.g. 'July 03, 2023 at 10:00 am'
  ''' </summary>
  LongDateShortTime

  ''' <summary>
  ''' e.g. 'from July 03, 2023 at 10:00 am'
  ''' </summary>
  LongDateShortTimeWithLiteral

  ''' <summary>
  ''' e.g. '07/03/2023'
  ''' </summary>
  ShortDate

  ''' <summary>
  ''' e.g. 'from 07/03/2023'
  ''' </summary>
  ShortDateWithLiteral

  ''' <summary>
  ''' e.g. '07/03/2023 10:00 am'
  ''' </summary>
  ShortDateTime

  ''' <summary>
  ''' e.g. 'from 07/03/2023 10:00 am'
  ''' </summary>
  ShortDateTimeWithLiteral

  ''' <summary>
  ''' e.g. '10:00 am'
  ''' </summary>
  ShortTime

  ''' <summary>
  ''' e.g. 202307
  ''' </summary>
  YearMonth

  ''' <summary>
  ''' e.g. 'Monday'
  ''' </summary>
  Weekday

  ''' <summary>
  ''' e.g. 'Mon'
  ''' </summary>
  WeekdayAbbreviated

  ''' <summary>
  ''' e.g. 'July'
  ''' </summary>
  MonthName

  ''' <summary>
  ''' e.g. 'Jul'
  ''' </summary>
  MonthNameAbbreviated

  ''' <summary>
  ''' e.g. 'Monday'
  ''' </summary>
  Day

  ''' <summary>
  ''' e.g. '7'
  ''' </summary>
  Month

  ''' <summary>
  ''' e.g. 2023
  ''' </summary>
  Year

End Enum
