''' <summary>
''' Lets an object persist itself through a single parameterless Store call.
''' </summary>
Public Interface IStorable
  Sub Store()
End Interface
