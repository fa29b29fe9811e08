''' <summary>
''' Marks objects that can report whether their changes still need publishing.
''' </summary>
Public Interface INeedPublication
  ReadOnly Property NeedsPublication As Boolean
End Interface
