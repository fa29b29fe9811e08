''' <summary>
''' Describes a typed manipulation of one date/time fragment that can be compared for equality and
''' checked against a caller-supplied minimum and maximum value.
''' </summary>
Public Interface IDateTimeFragmentManipulation
  Inherits System.IEquatable(Of IDateTimeFragmentManipulation)

  ReadOnly Property Type As DateTimeFragmentManipulationType

  Function IsValid(ByVal minValue As Integer, ByVal maxValue As Integer) As Boolean

  Function ToString() As String

End Interface
