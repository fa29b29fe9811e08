''' <summary>
''' Keeps a record of one category a device subscribes to, with ID, caption, description and path
''' set once in the constructor. Path is backed by a protected auto-property, so derived classes can
''' change it while public callers only read it.
''' </summary>
Public Class SubscribedCategory
	Implements IObjectIdentity

	Protected _id As Guid
	Protected _caption As String
	Protected _description As String

	Public ReadOnly Property ID() As Guid Implements IObjectIdentity.ID
		Get
			Return _id
		End Get
	End Property

	Public ReadOnly Property Caption() As String
		Get
			Return _caption
		End Get
	End Property

	Public ReadOnly Property Description() As String
		Get
			Return _description
		End Get
	End Property

	Protected Property _path() As String

	Public ReadOnly Property Path() As String
		Get
			Return _path
		End Get
	End Property

	Public Sub New(id As Guid, caption As String, description As String, path As String)
		_id = id
		_caption = caption
		_description = description
		_path = path
	End Sub

End Class
