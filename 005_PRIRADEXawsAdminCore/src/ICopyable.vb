''' <summary>
''' Lets a type produce a copy of itself, returned as Object so callers must cast.
''' </summary>
Public Interface ICopyable
  Function Copy() As Object
End Interface
