''' <summary>
''' Represents the result of parsing one instance of a <see cref="Variable">variable</see>.
''' </summary>
Public Class VariableParseResult
	''' <summary>
	''' The <see cref="Variable">variable</see> object for which this validation result applies.
	''' </summary>
	Public Property Variable As Variable

	''' <summary>
	''' True if this variable is a valid variable, false misspelled date/time variable candidate.
	''' </summary>
	Public Property IsValid As Boolean

	''' <summary>
	''' The text found for this <see cref="Variable">variable</see>
	''' </summary>
	Public Property ParsedText As String

	''' <summary>
	''' The resolved date/time variable value. This is typically an valid datetime.
	''' </summary>
	Public Property ResolvedVariable As String

	''' <summary>
	''' Create a new instance of <see cref="VariableParseResult"/>
	''' </summary>
	''' <param name="variable">The parsed <see cref="Variable">variable</see></param>
	''' <param name="isValid">True if the variable is valid</param>
	''' <param name="parsedText">The parsed text</param>
	Public Sub New(variable As Variable, isValid As Boolean, parsedText As String)
		' ResolvedVariable is not set here and stays Nothing until a caller assigns it.
		Me.Variable = variable
		Me.IsValid = isValid
		' When one match yields several variables, each result gets the same full matched text,
		' indicators included.
		Me.ParsedText = parsedText
	End Sub
End Class
