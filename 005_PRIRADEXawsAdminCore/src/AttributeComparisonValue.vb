' Holds directory attribute data in two forms. One is a case-insensitive map from attribute name
' to its list of AttributeValue objects. The other is a set of typed comparison values (Boolean,
' binary, Double, Decimal, string, DateTime, Integer), each wrapping one value. Each comparison
' value can clone itself, render itself as text and test equality only against the same subclass.
' The binary variant can also rewrite GUID or SID text as space-separated hex octets.
Imports System.Collections.Generic

Public Class AttributeValueCollection
    Inherits Dictionary(Of String, List(Of AttributeValue))

  Public Sub New()
    ' Keys compare by ordinal, ignoring case, so "cn" and "CN" name the same entry, and adding
    ' both throws a duplicate-key ArgumentException.
    MyBase.New(StringComparer.OrdinalIgnoreCase)
  End Sub

  Public Function TryGetAttributeByName(ByVal name As String) As String

    If ContainsKey(name) Then
      ' Returns the text of the first value only; later values in the list are ignored. Because
      ' the call goes through an AttributeValue reference, the subclass's shadowing ToString is
      ' used. Returns Nothing when the name is absent.
      Return Me(name)(0).ToString
    Else
      Return Nothing
    End If
  End Function

End Class

''' <summary>
''' Subclasses must supply value equality, a copy through ICloneable (returned as Object) and a text
''' form.
''' </summary>
Public MustInherit Class AttributeComparisonValue
    Implements ICloneable

  Public MustOverride Overrides Function Equals(ByVal obj As Object) As Boolean
  Public MustOverride Overloads Function Clone() As Object Implements ICloneable.Clone
  Public MustOverride Overrides Function ToString() As String
End Class

Public Class AttributeComparisonValueBoolean
    Inherits AttributeComparisonValue

  Private _value As Boolean
  Public ReadOnly Property Value() As Boolean
    Get
      Return _value
    End Get
  End Property
  Public Sub New(ByVal value As Boolean)
    _value = value
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueBoolean = TryCast(obj, AttributeComparisonValueBoolean)
    ' Equality requires the same concrete subclass, so a Boolean True never equals a string
    ' "True", and Nothing gives False.
    Return r IsNot Nothing AndAlso r.Value = _value
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueBoolean(Value)
  End Function

  Public Overrides Function ToString() As String
    Return Value.ToString
  End Function

End Class

Public Class AttributeComparisonValueBinary
    Inherits AttributeComparisonValue

  Private ReadOnly _value As String
  Public ReadOnly Property Value() As String
    Get
      Return _value
    End Get
  End Property
  Public Sub New(ByVal value As String)
    _value = value
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueBinary = TryCast(obj, AttributeComparisonValueBinary)
    Return r IsNot Nothing AndAlso r.Value = _value
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueBinary(Value)
  End Function

  Public Overrides Function ToString() As String
    Return Value
  End Function

  Public Function ToOctetString() As String
    ' Text that already matches the hex octet pattern is returned unchanged. Otherwise a
    ' GUID-length or S-prefixed string is converted to its binary form.
    If Not DirectoryService.Helper.RegexHexOctetString.IsMatch(_value) Then
      ' 'Not an OctetString, but maybe a GUID or SID convertible to Octet String
      If Value.Length = 36 OrElse Value.Length = 38 Then
        Try
          ' 'A GUID
          Dim g As New Guid(Value)
          ' ToByteArray stores the first three groups little-endian, so
          ' "00112233-4455-6677-8899-aabbccddeeff" becomes "33 22 11 00 55 44 77 66 88 99 AA BB CC
          ' DD EE FF" once hyphens become spaces.
          Dim sb As New System.Text.StringBuilder(BitConverter.ToString(g.ToByteArray))
          sb.Replace("-", " ")
          Return sb.ToString
        Catch ex As Exception
          ' 'Not convertible to OctetString
          Return _value
        End Try
      ElseIf Value.StartsWith("S", StringComparison.InvariantCultureIgnoreCase) Then
        Try
          ' For example, "S-1-5-32-544" yields the 16 bytes "01 02 00 00 00 00 00 05 20 00 00 00
          ' 20 02 00 00". Malformed SID text throws and falls back to the original string.
          Dim sid As New System.Security.Principal.SecurityIdentifier(Value)
          Dim b(sid.BinaryLength - 1) As Byte
          sid.GetBinaryForm(b, 0)
          Dim sb As New System.Text.StringBuilder(BitConverter.ToString(b))
          sb.Replace("-", " ")
          Return sb.ToString
        Catch ex As Exception
          ' 'Not convertible to OctetString
          Return _value
        End Try
      End If
    End If

    ' Reached when the text was already hex, or was neither GUID-length nor S-prefixed.
    Return _value
  End Function

End Class

Public Class AttributeComparisonValueDouble
    Inherits AttributeComparisonValue

  Private ReadOnly _value As Double
  Public ReadOnly Property Value() As Double
    Get
      Return _value
    End Get
  End Property
  Public Sub New(ByVal value As Double)
    _value = value
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueDouble = TryCast(obj, AttributeComparisonValueDouble)
    ' Uses numeric =, so a NaN value equals no other instance, including one holding NaN.
    Return r IsNot Nothing AndAlso r.Value = _value
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueDouble(Value)
  End Function

  Public Overrides Function ToString() As String
    Return Value.ToString
  End Function

End Class

Public Class AttributeComparisonValueDecimal
    Inherits AttributeComparisonValue

  Private ReadOnly _value As Decimal
  Public ReadOnly Property Value() As Decimal
    Get
      Return _value
    End Get
  End Property
  Public Sub New(ByVal value As Decimal)
    _value = value
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueDecimal = TryCast(obj, AttributeComparisonValueDecimal)
    ' Decimal = compares numeric value, so 1.0 and 1.00 are equal even though ToString gives "1.0"
    ' and "1.00".
    Return r IsNot Nothing AndAlso r.Value = _value
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueDecimal(Value)
  End Function

  Public Overrides Function ToString() As String
    ' Like the Double and DateTime variants, this formats with the current culture, so the text
    ' differs between machines.
    Return Value.ToString
  End Function

End Class

Public Class AttributeComparisonValueString
    Inherits AttributeComparisonValue

  Private _value As String
  Public ReadOnly Property Value() As String
    Get
      Return _value
    End Get
  End Property
  Public Sub New(ByVal value As String)
    _value = value
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueString = TryCast(obj, AttributeComparisonValueString)
    ' Visual Basic string = treats Nothing and an empty string as equal.
    Return r IsNot Nothing AndAlso r.Value = _value
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueString(Value)
  End Function

  Public Overrides Function ToString() As String
    Return Value
  End Function

End Class

Public Class AttributeComparisonValueDateTime
    Inherits AttributeComparisonValue

  Private _Value As DateTime
  ''' <summary>
  ''' Kept and copied by Clone, but ignored by Equals.
  ''' </summary>
  Private _IsGeneralizedTime As Boolean

  Public ReadOnly Property Value() As DateTime
    Get
      Return _Value
    End Get
  End Property

  ' Returns true if the attribute type of this instance is supposed to contain a GeneralizedTime
  Public ReadOnly Property IsGeneralizedTime() As Boolean
    Get
      Return _IsGeneralizedTime
    End Get
  End Property

  Public Sub New(ByVal value As DateTime, ByVal isGeneralizedTime As Boolean)
    _Value = value
    _IsGeneralizedTime = isGeneralizedTime
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueDateTime = TryCast(obj, AttributeComparisonValueDateTime)
    ' DateTime.Compare looks only at ticks, so two instances that differ only in IsGeneralizedTime
    ' or DateTimeKind are equal.
    Return r IsNot Nothing AndAlso DateTime.Compare(r.Value, _Value) = 0
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueDateTime(Value, IsGeneralizedTime)
  End Function

  Public Overrides Function ToString() As String
    Return Value.ToString
  End Function
End Class

Public Class AttributeComparisonValueInteger
    Inherits AttributeComparisonValue

  Private _value As Integer
  Public ReadOnly Property Value() As Integer
    Get
      Return _value
    End Get
  End Property
  Public Sub New(ByVal value As Integer)
    _value = value
  End Sub

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim r As AttributeComparisonValueInteger = TryCast(obj, AttributeComparisonValueInteger)
    Return r IsNot Nothing AndAlso r.Value = _value
  End Function

  Public Overloads Overrides Function Clone() As Object
    Return New AttributeComparisonValueInteger(Value)
  End Function

  Public Overrides Function ToString() As String
    Return Value.ToString
  End Function
End Class
