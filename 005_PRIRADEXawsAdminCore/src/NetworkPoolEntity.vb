''' <summary>
''' Abstract base for network pool items, requiring an ID, a name, a search match and a flag telling
''' whether the item needs publication.
''' </summary>
Public MustInherit Class NetworkPoolEntity
	Inherits PRIRADEX.Utils.Persistency.ObjectBase
       Implements IObjectIdentity, INeedPublication


	Public MustOverride ReadOnly Property ID As Guid Implements IObjectIdentity.ID

	Public MustOverride Property Name() As String

	Public MustOverride Function MatchesSearch(ByVal pattern As String) As Boolean

       Public MustOverride ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication
   End Class
