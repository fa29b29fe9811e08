''' <summary>
''' Two plain field holders: an Id and DistinguishedName, one adding an Attribute.
''' </summary>
Public Class DirectoryServiceAttributeSearchSettings
  Public [Id], [DistinguishedName], [Attribute] As String
End Class
Public Class EntryPointSettings
  Public [Id], [DistinguishedName] As String
End Class
