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
    Return _value.ContainsIgnoringCase(pattern)
  End Function

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim other = TryCast(obj, StringDetectionPattern)
    Return other IsNot Nothing AndAlso other._comparisonType = _comparisonType AndAlso String.Equals(other._value, _value)
  End Function

  Public Overrides Function GetHashCode() As Integer
    Return If(_value, String.Empty).GetHashCode() Xor _comparisonType.GetHashCode()
  End Function

  Public Shared Operator =(left As StringDetectionPattern, right As StringDetectionPattern) As Boolean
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
    Dim parts = value.Trim().Split("."c)
    If parts.Length > 4 Then Return Nothing
    Dim number As Integer
    For Each part In parts
      If part <> "*" AndAlso Not (Integer.TryParse(part, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, number)) Then Return Nothing
    Next
    Return New VersionDetectionPattern(parts)
  End Function

  Public Overrides Function ToString() As String
    Return String.Join(".", _parts)
  End Function

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim other = TryCast(obj, VersionDetectionPattern)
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

End Class
