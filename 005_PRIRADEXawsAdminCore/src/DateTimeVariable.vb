' Models a date/time placeholder made of a source timestamp, optional changes to the year, month,
' day, hour and minute, and an output format. Validate checks the source and format and checks
' each manipulation against the range constants for its type; IsValid wraps it, and Resolve calls
' IsValid before producing any text. Resolve picks one of four timestamps, converts UTC to local
' time, applies the manipulations from year down to minute, and formats the result. ToString
' writes the variable back into its "{%...%}" text form. VariableParser compares that text with
' the matched input, so the form has to round-trip.
Imports System.Text

''' <summary>
''' Represent a datetime variable and related validation and conversion
''' </summary>
Public Class DateTimeVariable
	Inherits Variable

	''' <summary>
	''' Always reports DateTime, matching the identifier that ToString writes directly after the
	''' start indicator.
	''' </summary>
	Public Overrides ReadOnly Property Type As VariableType
		Get
			Return VariableType.DateTime
		End Get
	End Property

	''' <summary>
	''' Chooses which timestamp Resolve starts from; the enum's first member, None, has value 0,
	''' which Validate rejects with NoSourceSpecified.
	''' </summary>
	Public Property Source As DateTimeVariableSource

	''' <summary>
	''' Each manipulation is optional: Nothing leaves that fragment of the source time unchanged and
	''' is skipped by Validate, Resolve and ToString, while Equals treats two Nothing values as
	''' equal.
	''' </summary>
	Public Property YearManipulation As IDateTimeFragmentManipulation
	Public Property MonthManipulation As IDateTimeFragmentManipulation
	Public Property DayManipulation As IDateTimeFragmentManipulation
	Public Property HourManipulation As IDateTimeFragmentManipulation
	Public Property MinuteManipulation As IDateTimeFragmentManipulation
	''' <summary>
	''' A value of 0 fails validation; any other value selects the pattern in Resolve and is written
	''' by its enum name as the last segment of ToString.
	''' </summary>
	Public Property Format As DateTimeVariableFormatType


	''' <summary>
	''' Absolute year limits used when the year manipulation is a fixed value; GetMinimumValue and
	''' GetMaximumValue hand them to callers along with the other bounds.
	''' </summary>
	Public Shared ReadOnly Property YearManipulationMinimumFixValue As Integer = 1500
	Public Shared ReadOnly Property YearManipulationMaximumFixValue As Integer = 9000

	''' <summary>
	''' Dynamic limits bound a relative offset added to the source time, for example -10 to +10
	''' years; fix limits bound the absolute value the fragment is set to.
	''' </summary>
	Public Const YearManipulationMinimumDynamicValue As Integer = -10
	Public Const YearManipulationMaximumDynamicValue As Integer = 10
	Public Const MonthManipulationMinimumDynamicValue As Integer = -12
	Public Const MonthManipulationMaximumDynamicValue As Integer = 12
	Public Const MonthManipulationMinimumFixValue As Integer = 1
	Public Const MonthManipulationMaximumFixValue As Integer = 12
	Public Const DayManipulationMinimumDynamicValue As Integer = -31
	Public Const DayManipulationMaximumDynamicValue As Integer = 31
	Public Const DayManipulationMinimumFixValue As Integer = 1
	''' <summary>
	''' A fixed day of at most 28 exists in every month, so in Resolve AddDays(value - Day) always
	''' lands inside the current month; for example, Feb 20 with fixed day 28 becomes AddDays(8),
	''' giving Feb 28.
	''' </summary>
	Public Const DayManipulationMaximumFixValue As Integer = 28
	Public Const HourManipulationMinimumDynamicValue As Integer = -24
	Public Const HourManipulationMaximumDynamicValue As Integer = 24
	Public Const HourManipulationMinimumFixValue As Integer = 0
	Public Const HourManipulationMaximumFixValue As Integer = 23
	Public Const MinuteManipulationMinimumDynamicValue As Integer = -59
	Public Const MinuteManipulationMaximumDynamicValue As Integer = 59
	Public Const MinuteManipulationMinimumFixValue As Integer = 0
	Public Const MinuteManipulationMaximumFixValue As Integer = 59

	''' <summary>
	''' Stores the values without checking them; call IsValid or Validate to learn whether they are
	''' usable, although Resolve repeats that check on its own.
	''' </summary>
	Public Sub New(source As DateTimeVariableSource,
		ByVal yearManipulation As IDateTimeFragmentManipulation,
		ByVal monthManipulation As IDateTimeFragmentManipulation,
		ByVal dayManipulation As IDateTimeFragmentManipulation,
		ByVal hourManipulation As IDateTimeFragmentManipulation,
		ByVal minuteManipulation As IDateTimeFragmentManipulation,
		format As DateTimeVariableFormatType)

		Me.Source = source
		Me.YearManipulation = yearManipulation
		Me.MonthManipulation = monthManipulation
		Me.DayManipulation = dayManipulation
		Me.HourManipulation = hourManipulation
		Me.MinuteManipulation = minuteManipulation
		Me.Format = format
	End Sub
	''' <summary>
	''' Validate the given values
	''' </summary>
	Public Shared Function Validate(
		source As DateTimeVariableSource,
		 ByVal yearManipulation As IDateTimeFragmentManipulation,
		 ByVal monthManipulation As IDateTimeFragmentManipulation,
		 ByVal dayManipulation As IDateTimeFragmentManipulation,
		 ByVal hourManipulation As IDateTimeFragmentManipulation,
		 ByVal minuteManipulation As IDateTimeFragmentManipulation,
		 format As DateTimeVariableFormatType) As ValidationError(Of DateTimeVariableValidationErrorType)

		' ----- Check required values
		If source = 0 Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.NoSourceSpecified}

		' ----- Check optional values
		' Year
		If yearManipulation IsNot Nothing Then
			' Validation stops at the first failing fragment, so a caller sees one error even when
			' several fragments are out of range; the manipulation's own IsValid decides the
			' result against the bounds passed to it.
			Select Case yearManipulation.Type
				Case DateTimeFragmentManipulationType.FixValue : If Not yearManipulation.IsValid(YearManipulationMinimumFixValue, YearManipulationMaximumFixValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType)() With {.Error = DateTimeVariableValidationErrorType.YearOutOfRange}
				Case DateTimeFragmentManipulationType.DynamicValue : If Not yearManipulation.IsValid(YearManipulationMinimumDynamicValue, YearManipulationMaximumDynamicValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType)() With {.Error = DateTimeVariableValidationErrorType.YearOutOfRange}
			End Select
		End If

		' Month
		If monthManipulation IsNot Nothing Then
			Select Case monthManipulation.Type
				Case DateTimeFragmentManipulationType.FixValue : If Not monthManipulation.IsValid(MonthManipulationMinimumFixValue, MonthManipulationMaximumFixValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.MonthOutOfRange}
				Case DateTimeFragmentManipulationType.DynamicValue : If Not monthManipulation.IsValid(MonthManipulationMinimumDynamicValue, MonthManipulationMaximumDynamicValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.MonthOutOfRange}
			End Select
		End If

		' Day
		If dayManipulation IsNot Nothing Then
			' Only the fixed and dynamic day types are range-checked; a day manipulation of type
			' EndOfMonth matches no case here and passes with any offset.
			Select Case dayManipulation.Type
				Case DateTimeFragmentManipulationType.FixValue : If Not dayManipulation.IsValid(DayManipulationMinimumFixValue, DayManipulationMaximumFixValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.DayOutOfRange}
				Case DateTimeFragmentManipulationType.DynamicValue : If Not dayManipulation.IsValid(DayManipulationMinimumDynamicValue, DayManipulationMaximumDynamicValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.DayOutOfRange}
			End Select
		End If

		' Hour
		If hourManipulation IsNot Nothing Then
			Select Case hourManipulation.Type
				Case DateTimeFragmentManipulationType.FixValue : If Not hourManipulation.IsValid(HourManipulationMinimumFixValue, HourManipulationMaximumFixValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.HourOutOfRange}
				Case DateTimeFragmentManipulationType.DynamicValue : If Not hourManipulation.IsValid(HourManipulationMinimumDynamicValue, HourManipulationMaximumDynamicValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.HourOutOfRange}
			End Select
		End If

		' Minute
		If minuteManipulation IsNot Nothing Then
			Select Case minuteManipulation.Type
				Case DateTimeFragmentManipulationType.FixValue : If Not minuteManipulation.IsValid(MinuteManipulationMinimumFixValue, MinuteManipulationMaximumFixValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.MinuteOutOfRange}
				Case DateTimeFragmentManipulationType.DynamicValue : If Not minuteManipulation.IsValid(MinuteManipulationMinimumDynamicValue, MinuteManipulationMaximumFixValue) Then Return New ValidationError(Of DateTimeVariableValidationErrorType) With {.Error = DateTimeVariableValidationErrorType.MinuteOutOfRange}
			End Select
		End If

		' ----- Check format
		If format = 0 Then Return New ValidationError(Of DateTimeVariableValidationErrorType)() With {.Error = DateTimeVariableValidationErrorType.NoFormatSpecified}

		' Nothing signals that every check passed; IsValid depends on this.
		Return Nothing
	End Function

	''' <summary>
	''' Returns the lower bound for a fragment and manipulation type. Any pairing without a case,
	''' such as EndOfMonth, falls through to Integer.MinValue, so a caller comparing against it sees
	''' no lower limit.
	''' </summary>
	Public Shared Function GetMinimumValue(fragment As DateTimeFragment,
		manipulationType As DateTimeFragmentManipulationType) As Integer

		Select Case fragment
			Case DateTimeFragment.Year
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return YearManipulationMinimumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return YearManipulationMinimumFixValue
				End Select
			Case DateTimeFragment.Month
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return MonthManipulationMinimumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return MonthManipulationMinimumFixValue
				End Select
			Case DateTimeFragment.Day
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return DayManipulationMinimumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return DayManipulationMinimumFixValue
				End Select
			Case DateTimeFragment.Hour
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return HourManipulationMinimumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return HourManipulationMinimumFixValue
				End Select
			Case DateTimeFragment.Minute
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return MinuteManipulationMinimumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return MinuteManipulationMinimumFixValue
				End Select
		End Select

		Return Integer.MinValue
	End Function

	''' <summary>
	''' Mirrors GetMinimumValue for upper bounds; unmatched pairings return Integer.MaxValue, so no
	''' upper limit applies.
	''' </summary>
	Public Shared Function GetMaximumValue(fragment As DateTimeFragment,
		manipulationType As DateTimeFragmentManipulationType) As Integer

		Select Case fragment
			Case DateTimeFragment.Year
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return YearManipulationMaximumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return YearManipulationMaximumFixValue
				End Select
			Case DateTimeFragment.Month
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return MonthManipulationMaximumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return MonthManipulationMaximumFixValue
				End Select
			Case DateTimeFragment.Day
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return DayManipulationMaximumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return DayManipulationMaximumFixValue
				End Select
			Case DateTimeFragment.Hour
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return HourManipulationMaximumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return HourManipulationMaximumFixValue
				End Select
			Case DateTimeFragment.Minute
				Select Case manipulationType
					Case DateTimeFragmentManipulationType.DynamicValue : Return MinuteManipulationMaximumDynamicValue
					Case DateTimeFragmentManipulationType.FixValue : Return MinuteManipulationMaximumFixValue
				End Select
		End Select

		Return Integer.MaxValue
	End Function
	''' <summary>
	''' Reduces Validate's result to a Boolean for the current property values and discards which
	''' error was found.
	''' </summary>
	Public Function IsValid() As Boolean
		Return Validate(Source, YearManipulation, MonthManipulation, DayManipulation, HourManipulation, MinuteManipulation, Format) Is Nothing
	End Function

	''' <summary>
	''' Builds start indicator, DateTime identifier, ".", source identifier, optional "|" plus
	''' manipulations, "|" plus format name, then end indicator. For example, MessageStartTime with
	''' no manipulations and ShortDate gives "{%&lt;identifier&gt;.Message.StartTime|ShortDate%}".
	''' VariableParser compares this text case-insensitively with the matched input, so changing it
	''' changes which parsed variables count as valid.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim result As New StringBuilder()

		result.Append(StartIndicator)
		result.Append(VariableType.DateTime.GetIdentifier)
		result.Append(".")
		result.Append(Source.GetIdentifier())

		Dim manipulationBuilder As New StringBuilder()
		UpdateManipulationString(DateTimeFragment.Year, YearManipulation, manipulationBuilder)
		UpdateManipulationString(DateTimeFragment.Month, MonthManipulation, manipulationBuilder)
		UpdateManipulationString(DateTimeFragment.Day, DayManipulation, manipulationBuilder)
		UpdateManipulationString(DateTimeFragment.Hour, HourManipulation, manipulationBuilder)
		UpdateManipulationString(DateTimeFragment.Minute, MinuteManipulation, manipulationBuilder)

		' The manipulation segment and its separator are left out when nothing was appended, which
		' happens when every manipulation is Nothing or a zero offset; only the source and format
		' segments remain.
		If manipulationBuilder.Length > 0 Then
			result.Append(FragmentSeparator)
			result.Append(manipulationBuilder.ToString())
		End If

		result.Append(FragmentSeparator)
		result.Append(Format.ToString())

		result.Append(EndIndicator)

		Return result.ToString()
	End Function

	''' <summary>
	''' Returns Nothing when validation fails, so a source of None never reaches the Select;
	''' otherwise it maps the source to one of the four supplied timestamps and delegates to the
	''' single-value overload. Values outside the enum throw.
	''' </summary>
	Public Function Resolve(remarkStartTime As Date, remarkEndTime As Date, remarkCurrentEndTime As Date, fragmentStartTime As Date, toLiteralDateTimeFunc As Func(Of Date, Boolean, String, String)) As String
		If Not IsValid() Then Return Nothing

		Select Case Source
			Case DateTimeVariableSource.FragmentStartTime : Return Resolve(fragmentStartTime, toLiteralDateTimeFunc)
			Case DateTimeVariableSource.MessageCurrentEndTime : Return Resolve(remarkCurrentEndTime, toLiteralDateTimeFunc)
			Case DateTimeVariableSource.MessageEndTime : Return Resolve(remarkEndTime, toLiteralDateTimeFunc)
			Case DateTimeVariableSource.MessageStartTime : Return Resolve(remarkStartTime, toLiteralDateTimeFunc)
			Case Else : Throw New ArgumentException("Unexpected datetime variable source (066A)")
		End Select
	End Function

	''' <summary>
	''' Performs no validation itself, so callers of this overload must ensure the manipulations and
	''' format are usable; only UTC values are converted, while Local and Unspecified kinds are used
	''' as they are.
	''' </summary>
	Public Function Resolve(value As Date, toLiteralDateTimeFunc As Func(Of Date, Boolean, String, String)) As String
		If value.Kind = DateTimeKind.Utc Then
			value = value.ToLocalTime()
		End If

		' Order matters: the year is set before the month and the month before the day, so a fixed
		' day applies within the month already chosen. The DateTime Add methods clamp the day to
		' the month's length, so Jan 31 2023 with fixed month 2 becomes AddMonths(1), giving Feb
		' 28 2023.
		Try
			' Year
			If YearManipulation IsNot Nothing Then
				Select Case YearManipulation.Type
					' A dynamic value is added as an offset; a fixed value adds the difference to
					' the current year, so 2024 with fixed 2030 becomes AddYears(6) and every
					' other fragment is kept.
					Case DateTimeFragmentManipulationType.DynamicValue : value = value.AddYears(DirectCast(YearManipulation, DateTimeFragmentManipulationDynamicValue).Value)
					Case DateTimeFragmentManipulationType.FixValue : value = value.AddYears(DirectCast(YearManipulation, DateTimeFragmentManipulationFixValue).Value - value.Year)
				End Select
			End If

			' Month
			If MonthManipulation IsNot Nothing Then
				Select Case MonthManipulation.Type
					Case DateTimeFragmentManipulationType.DynamicValue : value = value.AddMonths(DirectCast(MonthManipulation, DateTimeFragmentManipulationDynamicValue).Value)
					Case DateTimeFragmentManipulationType.FixValue : value = value.AddMonths(DirectCast(MonthManipulation, DateTimeFragmentManipulationFixValue).Value - value.Month)
				End Select
			End If

			' Day
			If DayManipulation IsNot Nothing Then
				Select Case DayManipulation.Type
					Case DateTimeFragmentManipulationType.DynamicValue : value = value.AddDays(DirectCast(DayManipulation, DateTimeFragmentManipulationDynamicValue).Value)
					Case DateTimeFragmentManipulationType.FixValue : value = value.AddDays(DirectCast(DayManipulation, DateTimeFragmentManipulationFixValue).Value - value.Day)
					' Moves to the first day of the current month, then to the first day of the
					' next month, then adds the stored offset. For example, Mar 17 becomes Mar 1,
					' then Apr 1, and an offset of -1 gives Mar 31, the last day whatever the
					' month's length.
					Case DateTimeFragmentManipulationType.EndOfMonth

						' make sure first day of month 
						If value.Day > 1 Then value = value.AddDays(1 - value.Day)

						' find first day of next month
						value = value.AddMonths(1)

						' add days
						value = value.AddDays(DirectCast(DayManipulation, DateTimeFragmentManipulationEndOfMonthValue).Value)
				End Select
			End If

			' Hour
			If HourManipulation IsNot Nothing Then
				Select Case HourManipulation.Type
					Case DateTimeFragmentManipulationType.DynamicValue : value = value.AddHours(DirectCast(HourManipulation, DateTimeFragmentManipulationDynamicValue).Value)
					' AddHours(target - Hour) keeps the date and minutes; 14:30 with fixed hour 9
					' becomes AddHours(-5), giving 09:30.
					Case DateTimeFragmentManipulationType.FixValue : value = value.AddHours(DirectCast(HourManipulation, DateTimeFragmentManipulationFixValue).Value - value.Hour)
				End Select
			End If

			' Minute
			If MinuteManipulation IsNot Nothing Then
				Select Case MinuteManipulation.Type
					Case DateTimeFragmentManipulationType.DynamicValue : value = value.AddMinutes(DirectCast(MinuteManipulation, DateTimeFragmentManipulationDynamicValue).Value)
					Case DateTimeFragmentManipulationType.FixValue : value = value.AddMinutes(DirectCast(MinuteManipulation, DateTimeFragmentManipulationFixValue).Value - value.Minute)
				End Select
			End If

			' The standard .NET patterns follow the current culture. The literal variants pass the
			' callback the value, whether a time should be included, and the date pattern, and
			' fall back to the plain pattern when no callback is given. A format matching no case
			' falls through and yields Nothing.
			Select Case Format
				Case DateTimeVariableFormatType.LongDate : Return value.ToString("D")
				Case DateTimeVariableFormatType.LongDateShortTime : Return $"{value.ToString("D")} {value.ToString("t")}"
				Case DateTimeVariableFormatType.LongDateShortTimeWithLiteral : If toLiteralDateTimeFunc Is Nothing Then Return $"{value.ToString("D")} {value.ToString("t")}" Else Return toLiteralDateTimeFunc.Invoke(value, True, "D")
				Case DateTimeVariableFormatType.LongDateWithLiteral : If toLiteralDateTimeFunc Is Nothing Then Return value.ToString("D") Else Return toLiteralDateTimeFunc.Invoke(value, False, "D")
				Case DateTimeVariableFormatType.ShortDate : Return value.ToString("d")
				Case DateTimeVariableFormatType.ShortDateTime : Return $"{value.ToString("d")} {value.ToString("t")}"
				Case DateTimeVariableFormatType.ShortDateTimeWithLiteral : If toLiteralDateTimeFunc Is Nothing Then Return $"{value.ToString("d")} {value.ToString("t")}" Else Return toLiteralDateTimeFunc.Invoke(value, True, "d")
				Case DateTimeVariableFormatType.ShortDateWithLiteral : If toLiteralDateTimeFunc Is Nothing Then Return value.ToString("d") Else Return toLiteralDateTimeFunc.Invoke(value, False, "d")
				Case DateTimeVariableFormatType.ShortTime : Return value.ToString("t")
				Case DateTimeVariableFormatType.YearMonth : Return value.ToString("y")
				Case DateTimeVariableFormatType.Weekday : Return value.ToString("dddd")
				' Some cultures end abbreviated day names with a period, and it is trimmed so only
				' the name remains.
				Case DateTimeVariableFormatType.WeekdayAbbreviated : Return value.ToString("ddd").TrimEnd("."c)
				Case DateTimeVariableFormatType.MonthName : Return value.ToString("MMMMM")
				Case DateTimeVariableFormatType.MonthNameAbbreviated : Return value.ToString("MMM")
				' Day and month are written as plain integers without leading zeros, while the
				' year uses "yyyy" and is padded to four digits.
				Case DateTimeVariableFormatType.Day : Return value.Day.ToString()
				Case DateTimeVariableFormatType.Month : Return value.Month.ToString()
				Case DateTimeVariableFormatType.Year : Return value.ToString("yyyy")
			End Select
		Catch ex As Exception
			' Exceptions from the date arithmetic, such as a result outside the DateTime range, or
			' from the formatting callback are logged and turn into a Nothing result rather than
			' reaching the caller.
			Logger.Instance.Log(ex, "DE17")
		End Try

		' Reached only after a logged exception or when the format matched no case.
		Return Nothing
	End Function

	''' <summary>
	''' Appends one "fragment name + manipulation text" item for ToString, putting "," before every
	''' item except the first. A Nothing manipulation adds nothing, and an unknown manipulation type
	''' throws.
	''' </summary>
	Private Sub UpdateManipulationString(fragment As DateTimeFragment, manipulationValue As IDateTimeFragmentManipulation, stringBuilder As StringBuilder)
		If manipulationValue Is Nothing Then Return

		Dim addSeparator As Boolean = stringBuilder.Length > 0
		Select Case manipulationValue.Type
			Case DateTimeFragmentManipulationType.FixValue
				Dim fixValue As DateTimeFragmentManipulationFixValue = DirectCast(manipulationValue, DateTimeFragmentManipulationFixValue)

				If addSeparator Then stringBuilder.Append(",")
				stringBuilder.Append(fragment.ToString())
				stringBuilder.Append(fixValue.ToString())
			Case DateTimeFragmentManipulationType.DynamicValue
				Dim dynamicValue As DateTimeFragmentManipulationDynamicValue = DirectCast(manipulationValue, DateTimeFragmentManipulationDynamicValue)
				' A zero offset leaves the time unchanged in Resolve, so it is left out of the
				' text entirely.
				If dynamicValue.Value <> 0 Then
					If addSeparator Then stringBuilder.Append(",")
					stringBuilder.Append(fragment.ToString())
					stringBuilder.Append(dynamicValue.ToString())
				End If
			Case DateTimeFragmentManipulationType.EndOfMonth
				Dim endOfMonthValue As DateTimeFragmentManipulationEndOfMonthValue = DirectCast(manipulationValue, DateTimeFragmentManipulationEndOfMonthValue)
				If addSeparator Then stringBuilder.Append(",")
				stringBuilder.Append(fragment.ToString())
				stringBuilder.Append(endOfMonthValue.ToString())
			Case Else : Throw New ArgumentException("Unexpected manipulation type (F13C)")
		End Select
	End Sub

#Region " == EQUALS == "

	''' <summary>
	''' Two Nothing values are equal. When only one is Nothing, the other's instance Equals runs and
	''' returns False for Nothing.
	''' </summary>
	Public Overloads Shared Function Equals(first As DateTimeVariable, second As DateTimeVariable) As Boolean
		If first IsNot Nothing Then Return first.Equals(second)
		If second IsNot Nothing Then Return second.Equals(first)
		Return True
	End Function

	''' <summary>
	''' Only another DateTimeVariable can be equal; other types and Nothing return False because
	''' TypeOf fails for them.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		If TypeOf (obj) Is DateTimeVariable Then Return Me.Equals(DirectCast(obj, DateTimeVariable))
		Return False
	End Function

	''' <summary>
	''' Compares source and format first, then each manipulation in turn, stopping at the first
	''' difference.
	''' </summary>
	Public Overloads Function Equals(otherObject As DateTimeVariable) As Boolean
		If otherObject Is Nothing Then Return False
		If Me.Source <> otherObject.Source Then Return False
		If Me.Format <> otherObject.Format Then Return False

		' AndAlso binds tighter than OrElse, so the check runs in both directions: a Nothing on
		' one side and a value on the other makes the variables unequal, two Nothing values pass,
		' and a manipulation's Equals must agree from both sides.
		If Me.YearManipulation IsNot Nothing AndAlso Not Me.YearManipulation.Equals(otherObject.YearManipulation) OrElse otherObject.YearManipulation IsNot Nothing AndAlso Not otherObject.YearManipulation.Equals(Me.YearManipulation) Then Return False
		If Me.MonthManipulation IsNot Nothing AndAlso Not Me.MonthManipulation.Equals(otherObject.MonthManipulation) OrElse otherObject.MonthManipulation IsNot Nothing AndAlso Not otherObject.MonthManipulation.Equals(Me.MonthManipulation) Then Return False
		If Me.DayManipulation IsNot Nothing AndAlso Not Me.DayManipulation.Equals(otherObject.DayManipulation) OrElse otherObject.DayManipulation IsNot Nothing AndAlso Not otherObject.DayManipulation.Equals(Me.DayManipulation) Then Return False
		If Me.HourManipulation IsNot Nothing AndAlso Not Me.HourManipulation.Equals(otherObject.HourManipulation) OrElse otherObject.HourManipulation IsNot Nothing AndAlso Not otherObject.HourManipulation.Equals(Me.HourManipulation) Then Return False
		If Me.MinuteManipulation IsNot Nothing AndAlso Not Me.MinuteManipulation.Equals(otherObject.MinuteManipulation) OrElse otherObject.MinuteManipulation IsNot Nothing AndAlso Not otherObject.MinuteManipulation.Equals(Me.MinuteManipulation) Then Return False

		Return True
	End Function

#End Region
End Class
