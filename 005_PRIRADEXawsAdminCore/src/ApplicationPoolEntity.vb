''' <summary>
''' Base for application pool items (applications and application groups), identified by a Guid.
''' </summary>
Public MustInherit Class ApplicationPoolEntity
  Inherits PRIRADEX.Utils.Persistency.ObjectBase
  Implements IObjectIdentity

  Public MustOverride ReadOnly Property ID As Guid Implements IObjectIdentity.ID

End Class
