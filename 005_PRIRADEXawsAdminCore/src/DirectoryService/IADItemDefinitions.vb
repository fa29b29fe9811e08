Namespace DirectoryService

  ''' <summary>
  ''' Flags enum. All (15) sets every bit used by User (1), Group (2), OrganisationalUnit (4) and
  ''' Computer (8).
  ''' </summary>
  <Flags()>
  Public Enum ObjectType
    None = 0
    User = 1
    Group = 2
    Computer = 8
    OrganisationalUnit = 4
    All = 15
  End Enum

  Public Delegate Sub DirectoryItemResolvedDelegate(id As Integer, item As Entity)
  Public Delegate Sub ResolvingDirectoryItemFailedDelegate(id As Integer, reason As DirectorySearch.SearchFailedReason, ex As Exception)

  Public Delegate Function CancelCheckDelegate() As Boolean

End Namespace
