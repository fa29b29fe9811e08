''' <summary>
''' Base for email pool items that carry a Guid ID, a name and a description with change tracking.
''' Name and Description mark the object modified only when the new value differs by ordinal
''' String.Equals, so reassigning the same text leaves the state alone, while null and empty count
''' as different. The ID-only constructor sets empty strings and marks the object new. The
''' three-argument constructor sets the fields without touching state, leaving that to subclasses.
''' Equals accepts any EmailPoolEntity with the same ID, name and description.
''' </summary>
Public MustInherit Class EmailPoolEntity
	Inherits PRIRADEX.Utils.Persistency.ObjectBase
	Implements ICopyable, IObjectIdentity

#Region "Private members"

	Protected _id As Guid
	Protected _name As String
	Protected _description As String

#End Region

#Region "Properties"

	Public MustOverride Function Copy() As Object Implements ICopyable.Copy

	Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
		Get
			Return _id
		End Get
	End Property

	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			If String.Equals(value, _name) = False Then
				_name = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public Property Description() As String
		Get
			Return _description
		End Get
		Set(ByVal value As String)
			If String.Equals(value, _description) = False Then
				_description = value
				MarkAsModified()
			End If
		End Set
	End Property

#End Region

#Region "Constructors / Destructors"

	Protected Sub New(ByVal id As Guid)
		_id = id
		SetDefaultValues()
	End Sub

	Protected Sub New(ByVal id As Guid, ByVal name As String, ByVal description As String)
		_id = id
		_name = name
		_description = description
	End Sub

#End Region

#Region "Protected methods"

	Protected Overridable Sub SetDefaultValues()
		_name = String.Empty
		_description = String.Empty

		MarkAsNew()
	End Sub

	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		Dim mailObj As EmailPoolEntity = TryCast(obj, EmailPoolEntity)
		Return mailObj IsNot Nothing AndAlso Me.ID = mailObj.ID AndAlso String.Equals(Me.Name, mailObj.Name) AndAlso String.Equals(Me.Description, mailObj.Description)
	End Function

	Public MustOverride Function MatchesSearch(ByVal pattern As String) As Boolean

#End Region

End Class
