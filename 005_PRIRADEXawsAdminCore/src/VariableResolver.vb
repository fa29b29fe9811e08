Imports System.Text

''' <summary>
''' Replaces variable placeholders in notice text with resolved values. Anything that cannot be
''' resolved stays as its original placeholder text.
''' </summary>
Public Class VariableResolver
  ''' <summary>
  ''' Resolves a variable using given data.
  ''' </summary>
  ''' <param name="variable">The variable to be resolved.</param>
  ''' <param name="isValid">True if and only the variable is entirely valid.</param>
  ''' <param name="parsedVariableText">The text from which the variable was parsed.</param>
  ''' <param name="remarkStartTime">ReminderBase start time.</param>
  ''' <param name="remarkEndTime">ReminderBase end time.</param>
  ''' <param name="remarkCurrentEndTime">ReminderBase current end time.</param>
  ''' <param name="fragmentStartTime">Current fragment's start time.</param>
  ''' <param name="toLiteralDateTimeFunc">The function used for literal replacement for date/time variables.</param>
  ''' <returns>The resolved variable. If the variable could not be resolved, the raw text is returned.</returns>
  Public Shared Function Resolve(ByVal variable As Variable,
                                 ByVal isValid As Boolean,
                                 ByVal parsedVariableText As String,
                                 ByVal remarkStartTime As Date,
                                 ByVal remarkEndTime As Date,
                                 ByVal remarkCurrentEndTime As Date,
                                 ByVal fragmentStartTime As Date,
                                 ByVal toLiteralDateTimeFunc As Func(Of Date, Boolean, String, String)) As String
    ' An invalid parse returns the raw placeholder text unchanged instead of failing.
    If Not isValid Then Return parsedVariableText

    Select Case variable.Type
      Case VariableType.DateTime
        ' DirectCast throws InvalidCastException if a variable reports DateTime but is not a
        ' DateTimeVariable.
        Dim result As String = DirectCast(variable, DateTimeVariable).Resolve(remarkStartTime,
                                                                              remarkEndTime,
                                                                              remarkCurrentEndTime,
                                                                              fragmentStartTime,
                                                                              toLiteralDateTimeFunc)
        ' Nothing, empty or whitespace results fall back to the placeholder text, so a failed
        ' resolution never blanks out part of the notice.
        Return If(String.IsNullOrWhiteSpace(result), parsedVariableText, result)

      Case Else
        ' Variable types without a resolver keep their placeholder text.
        Return parsedVariableText
    End Select

  End Function

  ''' <summary>
  ''' Resolves all variables in a given text.
  ''' </summary>
  ''' <param name="text">The text to be parsed.</param>
  ''' <param name="remark">The remark containing the text.</param>
  ''' <param name="toLiteralDateTimeFunc">Delegate for date/time variables literal replacement.</param>
  ''' <param name="isRemarkMessage">Determines if the given text is the remark message.</param>
  ''' <returns>The text out of which all variables were resolved.</returns>
  Public Shared Function Resolve(ByVal text As String,
                                 ByVal remark As Remark,
                                 ByVal toLiteralDateTimeFunc As Func(Of Date, Boolean, String, String),
                                 ByVal isRemarkMessage As Boolean) As String

    ' Only the fragment start depends on isRemarkMessage; the other three times come straight
    ' from the remark. A Nothing remark throws NullReferenceException here.
    Return Resolve(text, remark.StartTime, remark.EndTime, remark.CurrentEndTime, remark.GetCurrentFragmentStartTime(isRemarkMessage), toLiteralDateTimeFunc)

  End Function

  ''' <summary>
  ''' Resolves all variables in a given text.
  ''' </summary>
  ''' <param name="text">The text to be parsed.</param>
  ''' <param name="remark">The mobile remark containing the text.</param>
  ''' <param name="toLiteralDateTimeFunc">Delegate for date/time variables literal replacement.</param>
  ''' <param name="isRemarkMessage">Determines if the given text is the remark message.</param>
  ''' <returns>The text out of which all variables were resolved.</returns>
  Public Shared Function Resolve(ByVal text As String,
                                 ByVal remark As MobileRemark,
                                 ByVal toLiteralDateTimeFunc As Func(Of Date, Boolean, String, String),
                                 ByVal isRemarkMessage As Boolean) As String

    ' Same as the Remark overload; both reduce to the time-based overload below.
    Return Resolve(text, remark.StartTime, remark.EndTime, remark.CurrentEndTime, remark.GetCurrentFragmentStartTime(isRemarkMessage), toLiteralDateTimeFunc)

  End Function

  ''' <summary>
  ''' Resolves all variables in a given text.
  ''' </summary>
  ''' <param name="text">The text to be parsed.</param>
  ''' <param name="remarkStartTime">Remark start time.</param>
  ''' <param name="remarkEndTime">Remark end time.</param>
  ''' <param name="remarkCurrentEndTime">Remark current end time.</param>
  ''' <param name="fragmentStartTime">Current fragment's start time.</param>
  ''' <param name="toLiteralDateTimeFunc">Delegate for date/time variables literal replacement.</param>
  ''' <returns>The text out of which all variables were resolved.</returns>
  Public Shared Function Resolve(ByVal text As String,
                                 ByVal remarkStartTime As Date,
                                 ByVal remarkEndTime As Date,
                                 ByVal remarkCurrentEndTime As Date,
                                 ByVal fragmentStartTime As Date,
                                 ByVal toLiteralDateTimeFunc As Func(Of Date, Boolean, String, String)) As String
    Dim regex As RegularExpressions.Regex = VariableParser.GetVariableRegex()
    ' Matches are taken once from the original text. Replacements change the text's length, so
    ' later match indexes must be corrected by textShift. A Nothing text throws
    ' ArgumentNullException.
    Dim matchColl As RegularExpressions.MatchCollection = regex.Matches(text)
    Dim textShift As Integer = 0
    ' Regex matches come left to right and do not overlap, so each cut lies after every earlier
    ' replacement.
    For Each match As RegularExpressions.Match In matchColl
      Dim parseResults As List(Of VariableParseResult) = VariableParser.Parse(match.Value)
      ' A span that parses to no variable, to several, or to an invalid one is left untouched.
      If parseResults.Count = 1 AndAlso parseResults(0).IsValid Then
        ' Replace variable with its text.
        Dim replacement As String = Resolve(parseResults(0).Variable,
                                            parseResults(0).IsValid,
                                            match.Value,
                                            remarkStartTime,
                                            remarkEndTime,
                                            remarkCurrentEndTime,
                                            fragmentStartTime,
                                            toLiteralDateTimeFunc)

        ' match.Index refers to the original text; textShift adds the net length change of all
        ' earlier replacements. Example: replacing a 10-character placeholder with "Monday" (6
        ' characters) makes textShift -4, so a later match at original index 30 is cut at 26.
        Dim start As Integer = match.Index + textShift
        text = text.Substring(0, start) + replacement + text.Substring(start + match.Value.Length)
        textShift += replacement.Length - match.Value.Length
      End If
    Next

    ' Text with no matches is returned unchanged, and an empty string stays empty.
    Return text

  End Function

End Class
