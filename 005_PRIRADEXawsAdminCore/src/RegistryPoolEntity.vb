' Abstract base for registry pool entries, where each subclass, such as RegistryGroup, supplies a
' Guid identity, display caption, publication flag and search test.
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' Basisklasse für die einzelnen Einträge des Registerpools
''' </summary>
Public MustInherit Class RegistryPoolEntity
  Inherits ObjectBase
  Implements IObjectIdentity, INeedPublication

#Region "Constructor"

  Protected Sub New()
  End Sub

#End Region

#Region "Properties"

  Public MustOverride ReadOnly Property ID As Guid Implements IObjectIdentity.ID

  Public MustOverride ReadOnly Property Caption As String

  ''' <summary>
  ''' RegistryGroup takes this from its publication helper, which entry changes set and storing
  ''' resets.
  ''' </summary>
  Public MustOverride ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication

#End Region

#Region "Methods"

  Public MustOverride Function MatchesSearch(pattern As String) As Boolean

#End Region

End Class
