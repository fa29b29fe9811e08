''' <summary>
''' Base class for a warning's timing. Type tells which subclass is holding _value, an integer for
''' Offset or a Date, and HasValue records whether that value is set. Equals compares Type first and
''' then casts both sides to the matching subclass. A plain instance has type None and writes as an
''' empty string.
''' </summary>
Public Class WarningTime
	#Region "Public Properties"
	Protected _value As Object
	Private _hasValue As Boolean
	Public Property HasValue As Boolean
		Get
			Return _hasValue
		End Get
		Set(value As Boolean)
			_hasValue = value
		End Set
	End Property

	Protected _type As TimeType
	Public ReadOnly Property Type As TimeType
		Get
			Return _type
		End Get
	End Property
	#End Region

	#Region "Public Enumerations"
	Public Enum TimeType
		None
		Offset
		[Date]
	End Enum
	#End Region

	#Region "Public Methods"
	Public Sub New()
		_type = TimeType.None
		_hasValue = False
	End Sub

	Public Overrides Function ToString() As String
		Return String.Empty
	End Function

	Public Overloads Function Equals(warningTime As WarningTime) As Boolean
		If Not Type = warningTime.Type Then Return False

		' The casts rely on Type matching the subclass. Two None times always compare equal
		' because neither branch applies to them.
		If Type = TimeType.Date AndAlso Not DirectCast(Me, WarningTimeDate).Value.Equals(DirectCast(warningTime, WarningTimeDate).Value) Then
			Return False
		ElseIf Type = TimeType.Offset AndAlso Not DirectCast(Me, WarningTimeOffset).Value = DirectCast(warningTime, WarningTimeOffset).Value Then
			Return False
		End If

		Return True
	End Function
	#End Region
End Class
