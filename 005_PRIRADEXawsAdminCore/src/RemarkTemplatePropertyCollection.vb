''' <summary>
''' Set of RemarkTemplateProperty values, holding each property at most once.
''' </summary>
Public Class RemarkTemplatePropertyCollection
  Inherits HashSet(Of RemarkTemplateProperty)
End Class
