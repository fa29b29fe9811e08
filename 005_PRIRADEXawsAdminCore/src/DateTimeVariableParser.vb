' Turns a variable string such as "<source>|Day-1,Hour=8|<format>" into DateTimeVariable objects.
' A regex splits the string into source, optional comma-separated manipulations and format. Each
' part is then resolved by its own helper: GetSource, GetFragmentManipulation once per fragment,
' and GetFormat. Parts that cannot be resolved become None or Nothing instead of raising an error.
Imports System.Text.RegularExpressions

Friend Class DateTimeVariableParser
	Friend Shared Function ParseDateTimeVariables(variableString As String) As List(Of DateTimeVariable)
		' The placeholders insert the pipe, which gives ^source\|?manipulations\|format$. Because
		' of the ^ and $ anchors, the list holds at most one match. "src|fmt" also matches, with
		' empty manipulations, because the optional first pipe backtracks to empty.
		Dim dateTimeVariableRegex As New Regex(String.Format("^(?<source>[^\s\{0}]+)\{1}?(?<manipulations>[^\s\{2}]*?)?\{3}(?<format>[^\s\|]+?)$", {"|"c, "|"c, "|"c, "|"c}), RegexOptions.IgnoreCase Or RegexOptions.Compiled)
		Dim matches As MatchCollection = dateTimeVariableRegex.Matches(variableString)

		Dim results As New List(Of DateTimeVariable)
		For Each regexMatch As Match In matches
			' An empty manipulations group splits into one empty entry, and
			' GetFragmentManipulation turns that into Nothing for every fragment.
			Dim currentManipulations As String() = regexMatch.Groups("manipulations").Value.Split(","c)

			' Each fragment takes only the first entry that starts with its name, ignoring case.
			' In "Day-1,Day+2", only "Day-1" is used.
			results.Add(
				New DateTimeVariable(
					GetSource(regexMatch.Groups("source").Value),
					GetFragmentManipulation(DateTimeFragment.Year, currentManipulations.FirstOrDefault(Function(currentManipulation) currentManipulation.StartsWithIgnoringCase(DateTimeFragment.Year.ToString))),
					GetFragmentManipulation(DateTimeFragment.Month, currentManipulations.FirstOrDefault(Function(currentManipulation) currentManipulation.StartsWithIgnoringCase(DateTimeFragment.Month.ToString))),
					GetFragmentManipulation(DateTimeFragment.Day, currentManipulations.FirstOrDefault(Function(currentManipulation) currentManipulation.StartsWithIgnoringCase(DateTimeFragment.Day.ToString))),
					GetFragmentManipulation(DateTimeFragment.Hour, currentManipulations.FirstOrDefault(Function(currentManipulation) currentManipulation.StartsWithIgnoringCase(DateTimeFragment.Hour.ToString))),
					GetFragmentManipulation(DateTimeFragment.Minute, currentManipulations.FirstOrDefault(Function(currentManipulation) currentManipulation.StartsWithIgnoringCase(DateTimeFragment.Minute.ToString))),
					GetFormat(regexMatch.Groups("format").Value)
				)
			)
		Next

		Return results
	End Function

	''' <summary>
	''' Returns the first enum member whose GetIdentifier equals the text, ignoring case. When no
	''' member matches, it falls back to None.
	''' </summary>
	Private Shared Function GetSource(sourceIndicator As String) As DateTimeVariableSource
		For Each possibleSource As DateTimeVariableSource In [Enum].GetValues(GetType(DateTimeVariableSource))
			If String.Equals(sourceIndicator, possibleSource.GetIdentifier, StringComparison.InvariantCultureIgnoreCase) Then Return possibleSource
		Next

		Return DateTimeVariableSource.None
	End Function

	Private Shared Function GetFormat(formatString As String) As DateTimeVariableFormatType
		Dim format As DateTimeVariableFormatType
		' Enum names are matched ignoring case. Text that is not recognised becomes None instead
		' of raising an error.
		If Not [Enum].TryParse(formatString, True, format) Then Return DateTimeVariableFormatType.None

		Return format
	End Function

	Private Shared Function GetFragmentManipulation(fragment As DateTimeFragment, manipulationString As String) As IDateTimeFragmentManipulation
		If String.IsNullOrWhiteSpace(manipulationString) Then Return Nothing

		' This cuts off as many characters as the fragment name has. For "Hour=8" it leaves "=8",
		' and for "Day-1" it leaves "-1".
		manipulationString = manipulationString.Substring(fragment.ToString.Length) ' remove fragment name

		Dim type As DateTimeFragmentManipulationType
		If manipulationString.StartsWith("=") Then
			type = DateTimeFragmentManipulationType.FixValue
			' TrimStart removes every leading "=", so "==5" is also read as the fixed value 5.
			manipulationString = manipulationString.TrimStart("="c) ' remove fix value indicator
		Else
			type = DateTimeFragmentManipulationType.DynamicValue
		End If

		Dim value As Integer
		' Integer.TryParse accepts a leading sign, so "+2" gives 2. Text that does not parse
		' leaves the fragment without a manipulation.
		If Not Integer.TryParse(manipulationString, value) Then Return Nothing
		' A negative fixed day is read as an end-of-month choice. "Day=-1" ends up here with a
		' value of -1, while "Day-1" stays a dynamic offset of -1.
		If fragment = DateTimeFragment.Day AndAlso type = DateTimeFragmentManipulationType.FixValue AndAlso value < 0 Then type = DateTimeFragmentManipulationType.EndOfMonth

		Select Case type
			Case DateTimeFragmentManipulationType.FixValue
				Return New DateTimeFragmentManipulationFixValue(value)
			Case DateTimeFragmentManipulationType.DynamicValue
				Return New DateTimeFragmentManipulationDynamicValue(value)
			Case DateTimeFragmentManipulationType.EndOfMonth
				' Negative values that have no EndOfMonthDay member give Nothing instead of an
				' undefined enum value.
				If [Enum].IsDefined(GetType(EndOfMonthDay), value) Then
					Return New DateTimeFragmentManipulationEndOfMonthValue(CType(value, EndOfMonthDay))
				Else
					Return Nothing
				End If

			Case Else
				Throw New ArgumentException("Unexpected manipulation type (3A4D)")
		End Select
	End Function
End Class
