''' <summary>
''' A warning time given as an integer offset. HasValue is false only for 0, and ToString writes the
''' plain integer, so -15 gives "-15".
''' </summary>
Public Class WarningTimeOffset
	Inherits WarningTime

	#Region "Public Properties"
	Public Property Value As Integer
		Get
			Return DirectCast(_value, Integer)
		End Get
		Set (value As Integer)
			HasValue = (value <> 0)
			_value = value
		End Set
	End Property
	#End Region

	#Region "Public Methods"
	''' <summary>Intializes a time type with an <see cref="Integer">integer</see> value.</summary>
	Public Sub New(value As Integer)
		MyBase.New()

		_type = TimeType.Offset
		' Assigning through the property sets HasValue together with the value.
		Me.Value = value
	End Sub

	Public Overrides Function ToString() As String
		Return Value.ToString
	End Function
	#End Region
End Class
