Imports System.Text.RegularExpressions

''' <summary>
''' Parse input for known variables
''' </summary>
Public Class VariableParser
	''' <summary>
	''' Parse all variables in the given <paramref name="variableString"/> and validate it
	''' </summary>
	Public Shared Function Parse(variableString As String) As List(Of VariableParseResult)
		Dim result As New List(Of VariableParseResult)

		Dim matches As MatchCollection = GetVariableRegex().Matches(variableString)
		For Each variableMatch As Match In matches

			Dim variables As List(Of DateTimeVariable) = DateTimeVariableParser.ParseDateTimeVariables(variableMatch.Groups("variable").Value)
			' A match for which the date/time parser returns nothing adds no result at all.
			If variables.Any Then
				' A result is valid only if the range checks pass and its canonical ToString
				' equals the whole matched text, ignoring case. Text with fragments in another
				' order, or with a zero offset written out, is therefore reported invalid.
				result.AddRange((From v In variables Select New VariableParseResult(v, v.IsValid() AndAlso String.Equals(v.ToString(), variableMatch.Value, StringComparison.InvariantCultureIgnoreCase), variableMatch.Value)))
			End If
		Next

		Return result
	End Function

	''' <summary>
	''' Get the <see cref="Regex"/> to check if the string contains a variable
	''' </summary>
	Public Shared Function GetVariableRegex() As Regex
		Dim allPossibleVariableProviders As IEnumerable(Of String) = From enumMember As VariableType In [Enum].GetValues(GetType(VariableType)).Cast(Of VariableType) Select enumMember.GetIdentifier()

		' The lazy quantifier stops the group at the first end indicator. Whitespace in the body
		' prevents a match. The group excludes the provider prefix.
		Return New Regex($"{Variable.StartIndicator}(?:{String.Join("|", allPossibleVariableProviders)}\.)(?<variable>[^\s{Variable.StartIndicator}]+?){Variable.EndIndicator}", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
	End Function
End Class
