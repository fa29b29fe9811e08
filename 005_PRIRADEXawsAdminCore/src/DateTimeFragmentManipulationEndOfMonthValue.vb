''' <summary>
''' Holds an EndOfMonthDay choice for the day fragment and tags itself as EndOfMonth. IsValid
''' accepts any range because the choice is an enum member, not a day number. ToString writes "="
''' and the enum's integer value, and Equals compares the type and then the value.
''' </summary>
Public Class DateTimeFragmentManipulationEndOfMonthValue
	Implements IDateTimeFragmentManipulation

	#Region "Public Properties"
	Private _Type As DateTimeFragmentManipulationType
	Public ReadOnly Property Type As DateTimeFragmentManipulationType Implements IDateTimeFragmentManipulation.Type
		Get
			Return _Type
		End Get
	End Property

	Private _value As EndOfMonthDay
	Public Property Value As EndOfMonthDay
		Get
			Return _value
		End Get
		Set(value As EndOfMonthDay)
			_value = value
		End Set
	End Property
	#End Region

	#Region "Public Methods"
	Public Sub New(value As EndOfMonthDay)
		_Type = DateTimeFragmentManipulationType.EndOfMonth
		_value = value
	End Sub

	Public Function IsValid(minValue As Integer, maxValue As Integer) As Boolean Implements IDateTimeFragmentManipulation.IsValid
		Return True
	End Function

	Public Overloads Function ToString() As String Implements IDateTimeFragmentManipulation.ToString
		' The integer form is prefixed with "=", so an underlying value of -2 renders as "=-2" and
		' 0 renders as "=0". A parser reading "Day=-2" would map this text back to the same value.
		Return CInt(Value).ToString("=#;=-#;=0")
	End Function

	Public Overloads Function Equals(other As IDateTimeFragmentManipulation) As Boolean Implements IDateTimeFragmentManipulation.Equals
		If other Is Nothing Then Return False
		' The Type check guards the DirectCast below, which assumes that the same Type means the
		' same class.
		If Not Type = other.Type Then Return False

		Dim otherCasted as DateTimeFragmentManipulationEndOfMonthValue = DirectCast(other, DateTimeFragmentManipulationEndOfMonthValue)

		If Not Value = otherCasted.Value Then Return False

		Return True
	End Function
	#End Region
End Class
