' Base for remark template list entries: each has a Guid identity and a name, can copy itself, and
' can test a search pattern.
Imports PRIRADEX.Utils.Persistency
Public MustInherit Class RemarkTemplateListEntity
  Inherits  ObjectBase
  Implements  IObjectIdentity
  Public MustOverride ReadOnly Property ID As Guid Implements IObjectIdentity.ID
  Public MustOverride Property Name As String
  Public MustOverride Function Copy() As RemarkTemplateListEntity
  Public MustOverride Function MatchesSearch(ByVal pattern As String) As Boolean    
End Class
