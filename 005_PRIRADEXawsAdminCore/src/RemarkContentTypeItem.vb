''' <summary>
''' Immutable pairing of a display caption with a RemarkContentType value, both fixed by the
''' constructor.
''' </summary>
Public Class RemarkContentTypeItem
	Public ReadOnly Property Caption As String
		Get
			Return _Caption
		End Get
	End Property

	Dim _Caption As String

	Public ReadOnly Property Value As RemarkContentType
		Get
			Return _Value
		End Get
	End Property

	Dim _Value As RemarkContentType

	Public Sub New(caption As String, value As RemarkContentType)
		_Caption = caption
		_Value = value
	End Sub
End Class
