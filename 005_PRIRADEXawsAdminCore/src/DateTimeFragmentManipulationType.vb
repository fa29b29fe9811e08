''' <summary>
''' DynamicValue is 0, so an unset manipulation type reads as DynamicValue.
''' </summary>
Public Enum DateTimeFragmentManipulationType
  ''' <summary>
  ''' Retrieve the value from an external source (e.g. remark date) and optionally apply an offset.
  ''' </summary>
  DynamicValue

  ''' <summary>
  ''' Use a static value.
  ''' </summary>
  FixValue

  ''' <summary>
  ''' Apply day offsets relative to the month's end day.
  ''' </summary>
  EndOfMonth

End Enum
