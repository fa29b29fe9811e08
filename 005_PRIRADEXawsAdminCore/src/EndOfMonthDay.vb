''' <summary>
''' Represents days interpreted relatively from the end of a month.
''' </summary>
''' <remarks>
''' Basically, the first day of a month is always 1, and so is its last. However, this type of fragment treats the last day of a month differently it "last" day.
''' </remarks>
Public Enum EndOfMonthDay
  ''' <summary>
  ''' The last day of a month.
  ''' </summary>
  Last = -1

  ''' <summary>
  ''' The second last day of a month.
  ''' </summary>
  SecondLast = -2

  ''' <summary>
  ''' The thid last day of a month.
  ''' </summary>
  ThirdLast = -3

End Enum
