''' <summary>
''' Holds an absolute value for one date/time fragment and tags itself as FixValue. IsValid checks
''' the value against an inclusive range, ToString writes it behind "=", and Equals compares the
''' type first and then the value.
''' </summary>
Public Class DateTimeFragmentManipulationFixValue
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
		_Type = DateTimeFragmentManipulationType.FixValue
		_value = value
	End Sub

	Public Function IsValid(minValue As Integer, maxValue As Integer) As Boolean Implements IDateTimeFragmentManipulation.IsValid
		Return (Value >= minValue AndAlso Value <= maxValue)
	End Function

	Public Overloads Function ToString() As String Implements IDateTimeFragmentManipulation.ToString
		' Unlike the dynamic offset, zero is still written out. 15 gives "=15", 0 gives "=0" and
		' -1 gives "=-1".
		Return Value.ToString("=#;=-#;=0")
	End Function

	Public Overloads Function Equals(other As IDateTimeFragmentManipulation) As Boolean Implements IDateTimeFragmentManipulation.Equals
		If other Is Nothing Then Return False
		' This must come before the DirectCast below, which relies on an equal Type meaning this
		' same class.
		If Not Type = other.Type Then Return False

		Dim otherCasted as DateTimeFragmentManipulationFixValue = DirectCast(other, DateTimeFragmentManipulationFixValue)

		If Not Value = otherCasted.Value Then Return False

		Return True
	End Function
	#End Region
End Class
