''' <summary>
''' A warning time set to a fixed date, with the seconds dropped when stored. For example, 10:15:42
''' is stored as 10:15:00. HasValue is false only for Date.MinValue.
''' </summary>
Public Class WarningTimeDate
	Inherits WarningTime

	#Region "Public Properties"
	Public Property Value As Date
		Get
			Return DirectCast(_value, Date).Add(New TimeSpan(0, 0, -1 * DirectCast(_value, Date).Second))
		End Get
		Set (value As Date)
			HasValue = (Not Date.Compare(value, Date.MinValue) = 0)
			' Only the Second component is subtracted, so any milliseconds are kept and the
			' getter's second subtraction takes away zero.
			_value = value.Add(New TimeSpan(0, 0, -1 * value.Second))
		End Set
	End Property
	#End Region

	#Region "Public Methods"
	''' <summary>Intializes a time type with a <see cref="DateTime">date</see> value.</summary>
	Public Sub New(value As Date)
		MyBase.New()

		_type = TimeType.Date
		' Assigning through the property applies both the second-stripping and the HasValue rule.
		Me.Value = value
	End Sub

	Public Overrides Function ToString() As String
		' The "s" format gives the sortable yyyy-MM-ddTHH:mm:ss form, which here always ends in
		' :00.
		Return Value.ToString("s")
	End Function
	#End Region
End Class
