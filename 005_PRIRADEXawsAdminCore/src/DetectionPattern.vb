''' <summary>
''' Text pattern of an executable's file name or path: the text and how it is compared.
''' </summary>
Public Class StringDetectionPattern

  Private ReadOnly _comparisonType As ComparisonType
  Private ReadOnly _value As String

  Public Sub New(comparisonType As ComparisonType, value As String)
    _comparisonType = comparisonType
    _value = value
  End Sub

  Public ReadOnly Property ComparisonType As ComparisonType
    Get
      Return _comparisonType
    End Get
  End Property

  Public ReadOnly Property Value As String
    Get
      Return _value
    End Get
  End Property

  Public Function MatchesSearch(pattern As String) As Boolean
    ' Tests the search text against the stored value only; the comparison type plays no part in
    ' this check.
    Return _value.ContainsIgnoringCase(pattern)
  End Function

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim other = TryCast(obj, StringDetectionPattern)
    ' Both fields must match, and the value is compared ordinally and case-sensitively, so
    ' "App.exe" and "app.exe" are different patterns.
    Return other IsNot Nothing AndAlso other._comparisonType = _comparisonType AndAlso String.Equals(other._value, _value)
  End Function

  Public Overrides Function GetHashCode() As Integer
    ' A Nothing value hashes like an empty string, even though Equals treats those two values as
    ' different.
    Return If(_value, String.Empty).GetHashCode() Xor _comparisonType.GetHashCode()
  End Function

  Public Shared Operator =(left As StringDetectionPattern, right As StringDetectionPattern) As Boolean
    ' Object.Equals handles Nothing on either side, so two Nothing operands compare equal and one
    ' Nothing operand compares unequal.
    Return Object.Equals(left, right)
  End Operator

  Public Shared Operator <>(left As StringDetectionPattern, right As StringDetectionPattern) As Boolean
    Return Not Object.Equals(left, right)
  End Operator

  Public Overrides Function ToString() As String
    Return _value
  End Function

End Class


''' <summary>
''' Version bound of an executable: one to four dot separated parts, each a number or the
''' wildcard *, e.g. 1.2.* .
''' </summary>
Public Class VersionDetectionPattern

  Private ReadOnly _parts As String()

  Private Sub New(parts As String())
    _parts = parts
  End Sub

  ''' <summary>
  ''' Throws a FormatException for text that is no version pattern.
  ''' </summary>
  Public Shared Function Parse(value As String) As VersionDetectionPattern
    Dim result = TryParse(value)
    If result Is Nothing Then Throw New FormatException($"'{value}' is not a valid version pattern.")
    Return result
  End Function

  ''' <summary>
  ''' Returns Nothing for text that is no version pattern.
  ''' </summary>
  Public Shared Function TryParse(value As String) As VersionDetectionPattern
    If String.IsNullOrWhiteSpace(value) Then Return Nothing
    ' Surrounding whitespace is trimmed before splitting, e.g. " 1.2.* " gives the parts "1", "2"
    ' and "*"; "1..2" yields an empty part that fails the check below.
    Dim parts = value.Trim().Split("."c)
    If parts.Length > 4 Then Return Nothing
    Dim number As Integer
    For Each part In parts
      ' NumberStyles.None allows only digits, so signs, inner spaces and values beyond Int32 are
      ' rejected; "*" is accepted in any position, e.g. "*.3".
      If part <> "*" AndAlso Not (Integer.TryParse(part, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, number)) Then Return Nothing
    Next
    ' Parts are kept exactly as typed, so "01" stays "01".
    Return New VersionDetectionPattern(parts)
  End Function

  Public Overrides Function ToString() As String
    Return String.Join(".", _parts)
  End Function

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim other = TryCast(obj, VersionDetectionPattern)
    ' Equality compares the joined text, so "1.2" differs from "1.2.0" and "01" from "1", although
    ' Compare ranks each of those pairs as 0.
    Return other IsNot Nothing AndAlso String.Equals(other.ToString(), ToString())
  End Function

  Public Overrides Function GetHashCode() As Integer
    Return ToString().GetHashCode()
  End Function

  Public Shared Operator =(left As VersionDetectionPattern, right As VersionDetectionPattern) As Boolean
    Return Object.Equals(left, right)
  End Operator

  Public Shared Operator <>(left As VersionDetectionPattern, right As VersionDetectionPattern) As Boolean
    Return Not Object.Equals(left, right)
  End Operator

  ''' <summary>
  ''' Compares part by part as numbers: a missing part counts as 0, and a wildcard part ends the comparison as equal.
  ''' </summary>
  Private Shared Function Compare(left As VersionDetectionPattern, right As VersionDetectionPattern) As Integer
    For i = 0 To Math.Max(left._parts.Length, right._parts.Length) - 1
      Dim leftPart = If(i < left._parts.Length, left._parts(i), "0")
      Dim rightPart = If(i < right._parts.Length, right._parts(i), "0")
      If leftPart = "*" OrElse rightPart = "*" Then Return 0
      ' TryParse has already checked every non-wildcard part, so these parses do not fail on a
      ' constructed pattern.
      Dim difference = Integer.Parse(leftPart, Globalization.CultureInfo.InvariantCulture).CompareTo(Integer.Parse(rightPart, Globalization.CultureInfo.InvariantCulture))
      If difference <> 0 Then Return difference
    Next
    Return 0
  End Function

  ''' <summary>
  ''' When a wildcard makes Compare return 0, both &gt; and &lt; return False.
  ''' </summary>
  Public Shared Operator >(left As VersionDetectionPattern, right As VersionDetectionPattern) As Boolean
    Return Compare(left, right) > 0
  End Operator

  Public Shared Operator <(left As VersionDetectionPattern, right As VersionDetectionPattern) As Boolean
    Return Compare(left, right) < 0
  End Operator

End Class
