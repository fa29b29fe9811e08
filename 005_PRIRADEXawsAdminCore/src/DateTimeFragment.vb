''' <summary>
''' Goes down to Minute; there is no Second fragment.
''' </summary>
Public Enum DateTimeFragment
  ''' <summary>
  ''' The year.
  ''' </summary>
  Year

  ''' <summary>
  ''' The month.
  ''' </summary>
  Month

  ''' <summary>
  ''' The day.
  ''' </summary>
  Day

  ''' <summary>
  ''' The hour.
  ''' </summary>
  Hour

  ''' <summary>
  ''' The minute.
  ''' </summary>
  Minute

End Enum
