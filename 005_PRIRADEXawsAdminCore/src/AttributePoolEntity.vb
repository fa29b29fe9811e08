''' <summary>
''' Common base for attribute-pool items such as attribute groups: each exposes a Guid identity, a
''' display caption, a search test and a publication-needed flag.
''' </summary>
Public MustInherit Class AttributePoolEntity
    Inherits PRIRADEX.Utils.Persistency.ObjectBase
    Implements IObjectIdentity
    Implements INeedPublication

  Public MustOverride ReadOnly Property Caption() As String
  Public MustOverride Function MatchesSearch(ByVal pattern As String) As Boolean

  Public MustOverride ReadOnly Property NeedsPublication() As Boolean Implements INeedPublication.NeedsPublication

  Public MustOverride ReadOnly Property ID() As System.Guid Implements IObjectIdentity.ID

End Class
