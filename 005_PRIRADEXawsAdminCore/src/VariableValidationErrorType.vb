''' <summary>
''' Kept separate from DateTimeVariableValidationErrorType, which lists range errors per date
''' fragment.
''' </summary>
Public Enum VariableValidationErrorType
  '''<summary>
  ''' A value is not of integer type.
  ''' </summary>
  NotANumber

  ''' <summary>
  ''' A given value is not inside its supposed range
  ''' </summary>
  ValueNotInRange

End Enum
