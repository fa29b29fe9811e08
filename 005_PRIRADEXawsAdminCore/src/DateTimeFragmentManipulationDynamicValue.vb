''' <summary>
''' Holds a signed offset for one date/time fragment and tags itself as DynamicValue when
''' constructed. IsValid checks the offset against an inclusive range, ToString writes it with an
''' explicit sign, and Equals compares the type first and then the value.
''' </summary>
Public Class DateTimeFragmentManipulationDynamicValue
	Implements IDateTimeFragmentManipulation

	#Region "Public Properties"
	Private _Type As DateTimeFragmentManipulationType
	Public ReadOnly Property Type As DateTimeFragmentManipulationType Implements IDateTimeFragmentManipulation.Type
		Get
			Return _Type
		End Get
	End Property

	Private _value As Integer
	Public Property Value As Integer
		Get
			Return _value
		End Get
		Set(value As Integer)
			_value = value
		End Set
	End Property
	#End Region

	#Region "Public Methods"
	Public Sub New(value As Integer)
		_Type = DateTimeFragmentManipulationType.DynamicValue
		_value = value
	End Sub

	Public Function IsValid(minValue As Integer, maxValue As Integer) As Boolean Implements IDateTimeFragmentManipulation.IsValid
		Return (Value >= minValue AndAlso Value <= maxValue)
	End Function

	Public Overloads Function ToString() As String Implements IDateTimeFragmentManipulation.ToString
		' A zero offset gives an empty string, so the "+0" section of the format below is never
		' reached. An offset of 5 gives "+5" and -3 gives "-3".
		If Value = 0 Then Return String.Empty

		Return Value.ToString("+#;-#;+0")
	End Function

	Public Overloads Function Equals(other As IDateTimeFragmentManipulation) As Boolean Implements IDateTimeFragmentManipulation.Equals
		If other Is Nothing Then Return False
		' The Type check must come first, because the DirectCast below relies on an equal Type
		' meaning this same class.
		If Not Type = other.Type Then Return False

		Dim otherCasted as DateTimeFragmentManipulationDynamicValue = DirectCast(other, DateTimeFragmentManipulationDynamicValue)

		If Not Value = otherCasted.Value Then Return False

		Return True
	End Function
	#End Region
End Class
