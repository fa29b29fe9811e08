''' <summary>
''' Immutable pair of a display caption and a ResolveMessageContentType value, both set once in the
''' constructor.
''' </summary>
Public Class ResolveMessageContentTypeItem
	Public ReadOnly Property Caption As String
		Get
			Return _Caption
		End Get
	End Property

	Dim _Caption As String

	Public ReadOnly Property Value As ResolveMessageContentType
		Get
			Return _Value
		End Get
	End Property

	Dim _Value As ResolveMessageContentType

	Public Sub New(caption As String, value As ResolveMessageContentType)
		_Caption = caption
		_Value = value
	End Sub
End Class
