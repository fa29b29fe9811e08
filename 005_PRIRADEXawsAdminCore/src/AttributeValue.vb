''' <summary>
''' Abstract base class for a value stored for an attribute.
''' </summary>
Public MustInherit Class AttributeValue

    ''' <summary>
    ''' Shadows starts a new overridable ToString that hides Object.ToString. Calls through an
    ''' AttributeValue or subclass reference reach the subclass, while calls through an Object
    ''' reference run Object.ToString.
    ''' </summary>
    Public MustOverride Shadows Function ToString() As String

End Class

''' <summary>
''' Contains a value of binary type.
''' </summary>
Public Class AttributeValueBinary
    Inherits AttributeValue

    Protected ReadOnly _rawValue() As Byte

    Public Sub New(rawValue() As Byte)
        _rawValue = rawValue
    End Sub

    Public Overrides Function ToString() As String
        ' Renders the raw bytes through Helper.ConvertToHex without any attempt to read them as
        ' text.
        Return Helper.ConvertToHex(_rawValue)
    End Function

End Class

''' <summary>
''' Contains a value of DateTime type.
''' </summary>
Public Class AttributeValueDateTime
    Inherits AttributeValue

    Private _value As DateTime

    Public Sub New(value As DateTime)
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

End Class


''' <summary>
''' Contains a value of decimal type.
''' </summary>
Public Class AttributeValueDecimal
    Inherits AttributeValue

    Private ReadOnly _value As Decimal

    Public Sub New(value As Decimal)
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

End Class

''' <summary>
''' Contains a value of double type.
''' </summary>
Public Class AttributeValueDouble
    Inherits AttributeValue

    Private ReadOnly _value As Double

    Public Sub New(value As Double)
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

End Class

''' <summary>
''' Contains a value of generalized time type.
''' </summary>
Public Class AttributeValueGeneralizedTime
    Inherits AttributeValue

    Private _value As DateTime
    Public ReadOnly Property Value As DateTime
        Get
            Return _value
        End Get
    End Property

    Public Sub New(rawValue() As Byte)
        _value = ParseValue(rawValue)
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

    Private Shared Function ParseValue(rawValue() As Byte) As DateTime
        ' Decodes strict UTF-8, so invalid bytes throw a DecoderFallbackException. It then
        ' requires exactly fourteen digits, one fraction digit and a literal Z, otherwise a
        ' FormatException. The parsed value has Unspecified kind, which ToLocalTime treats as UTC
        ' before converting to local time.
        Return DateTime.ParseExact(System.Text.Encoding.GetEncoding(System.Text.Encoding.UTF8.CodePage, New System.Text.EncoderExceptionFallback(), New System.Text.DecoderExceptionFallback()).GetString(rawValue).ToString(), "yyyyMMddHHmmss.f'Z'", System.Globalization.CultureInfo.InvariantCulture).ToLocalTime()
    End Function
End Class
''' <summary>
''' Contains a value of integer type.
''' </summary>
Public Class AttributeValueInteger
    Inherits AttributeValue

    Private ReadOnly _value As Integer

    Public Sub New(rawValue() As Byte)
        _value = ParseValue(rawValue)
    End Sub

    Public Sub New(value As Integer)
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

    Private Shared Function ParseValue(rawValue() As Byte) As Integer
        ' Parses the decoded text with the current culture, so "-5" gives -5. Text beyond Integer
        ' range throws OverflowException, and non-numeric text throws FormatException.
        Return Integer.Parse(System.Text.Encoding.GetEncoding(System.Text.Encoding.UTF8.CodePage, New System.Text.EncoderExceptionFallback(), New System.Text.DecoderExceptionFallback()).GetString(rawValue).ToString())
    End Function
End Class

''' <summary>
''' Contains a value of boolean type.
''' </summary>
Public Class AttributeValueBoolean
    Inherits AttributeValue

    Private ReadOnly _value As Boolean

    Public ReadOnly Property Value As Boolean
        Get
            Return _value
        End Get
    End Property

    Public Sub New(rawValue() As Byte)
        _value = ParseValue(rawValue)
    End Sub

    Public Sub New(value As Boolean)
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

    Private Shared Function ParseValue(rawValue() As Byte) As Boolean
        ' Accepts "true" or "false" in any case, with surrounding white space, so "TRUE" parses as
        ' True; any other text throws FormatException.
        Return Boolean.Parse(System.Text.Encoding.GetEncoding(System.Text.Encoding.UTF8.CodePage, New System.Text.EncoderExceptionFallback(), New System.Text.DecoderExceptionFallback()).GetString(rawValue).ToString())
    End Function
End Class

''' <summary>
''' Contains a value of big integer type.
''' </summary>
Public Class AttributeValueLargeInteger
    Inherits AttributeValue

    Public Const ACTIVE_DIRECTORY_DATE_NEVER_VALUE As Long = Long.MaxValue
    Private ReadOnly _value As Long

    Public ReadOnly Property Value As Long
        Get
            Return _value
        End Get
    End Property

    Public Sub New(rawValue() As Byte)
        _value = ParseValue(rawValue)
    End Sub

    Public Function ToDateTime() As DateTime
        ' FromFileTime reads the value as 100-nanosecond ticks since 1601 UTC and returns local
        ' time. Negative values, or values past the largest DateTime such as
        ' ACTIVE_DIRECTORY_DATE_NEVER_VALUE, throw ArgumentOutOfRangeException, so that constant
        ' must be tested before calling.
        Dim time As DateTime = DateTime.FromFileTime(_value)

        If time.Millisecond > 0 Then
            ' Removes whole milliseconds only. For example, 12345678 ticks after the epoch
            ' (1.2345678 s) has Millisecond 234 and becomes 1.0005678 s, so sub-millisecond ticks
            ' remain.
            Return time.AddMilliseconds(-time.Millisecond)
        Else
            Return time
        End If
    End Function

    Public Overrides Function ToString() As String
        Return _value.ToString()
    End Function

    Private Shared Function ParseValue(rawValue() As Byte) As Long
        ' Same strict UTF-8 decoding as the other parsers, then Long.Parse with the current
        ' culture; out-of-range digits throw OverflowException.
        Return Long.Parse(System.Text.Encoding.GetEncoding(System.Text.Encoding.UTF8.CodePage, New System.Text.EncoderExceptionFallback(), New System.Text.DecoderExceptionFallback()).GetString(rawValue).ToString())
    End Function
End Class

''' <summary>
''' Contains a value of octet string type.
''' </summary>
Public Class AttributeValueOctetString
    Inherits AttributeValue

    Protected ReadOnly _rawValue() As Byte
    Private _guidValue As Guid?
    Private ReadOnly _sidValue As System.Security.Principal.SecurityIdentifier

    Public ReadOnly Property Value As Byte()
        Get
            Return _rawValue
        End Get
    End Property

    Public ReadOnly Property GuidValue As Nullable(Of Guid)
        Get
            Return _guidValue
        End Get
    End Property

    Public ReadOnly Property SidValue As System.Security.Principal.SecurityIdentifier
        Get
            Return _sidValue
        End Get
    End Property

    Public Sub New(rawValue() As Byte)
        _rawValue = rawValue
        ' Any 16-byte value becomes a Guid and only 28-byte values are tried as SIDs, so at most
        ' one of the two is set. A Nothing raw value makes both attempts fail quietly.
        TryGetGuid(_guidValue)
        TryGetSid(_sidValue)
    End Sub

    Public Overrides Function ToString() As String
        ' Display priority is GUID in dashed form, then SID text, then hex of the raw bytes.
        If _guidValue.HasValue Then
            Return _guidValue.ToString()
        ElseIf _sidValue IsNot Nothing Then
            Return _sidValue.Value
        Else
            Return Helper.ConvertToHex(_rawValue)
        End If
    End Function

    Private Function TryGetGuid(ByRef guid As Guid?) As Boolean
        Try
            ' New Guid needs exactly 16 bytes. Any exception, including one from a Nothing array,
            ' is swallowed and leaves the field unset.
            If _rawValue.Length = 16 Then
                guid = New Guid(_rawValue)
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Private Function TryGetSid(ByRef sid As System.Security.Principal.SecurityIdentifier) As Boolean
        Try
            If _rawValue.Length = 28 Then
                ' A 28-byte SID is the binary form carrying five subauthorities (8 header bytes
                ' plus 5 × 4). Malformed bytes throw inside the Try and leave the SID unset.
                sid = New System.Security.Principal.SecurityIdentifier(_rawValue, 0)
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
End Class

''' <summary>
''' Contains a value of string type.
''' </summary>
Public Class AttributeValueString
    Inherits AttributeValue

    Private ReadOnly _value As String

    Public ReadOnly Property Value As String
        Get
            Return _value
        End Get
    End Property

    Public Sub New(rawValue() As Byte)
        _value = ParseValue(rawValue)
    End Sub

    Public Sub New(value As String)
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value
    End Function

    Private Shared Function ParseValue(rawValue() As Byte) As String
        ' Unlike AttributeValueUnknown, this throws DecoderFallbackException on bytes that are not
        ' valid UTF-8 instead of falling back to hex.
        Return System.Text.Encoding.GetEncoding(System.Text.Encoding.UTF8.CodePage, New System.Text.EncoderExceptionFallback(), New System.Text.DecoderExceptionFallback()).GetString(rawValue).ToString()
    End Function
End Class

''' <summary>
''' Represents an unknown value type.
''' </summary>
Public Class AttributeValueUnknown
    Inherits AttributeValue

    Protected ReadOnly _rawValue() As Byte

    Public Sub New(rawValue() As Byte)
        _rawValue = rawValue
    End Sub

    Public Overrides Function ToString() As String
        Try
            ' Strict decoding makes invalid UTF-8, for example the bytes FF FE, throw, and the
            ' catch then shows the bytes as hex instead.
            Return System.Text.Encoding.GetEncoding(System.Text.Encoding.UTF8.CodePage, New System.Text.EncoderExceptionFallback(), New System.Text.DecoderExceptionFallback()).GetString(_rawValue)
        Catch ex As Exception
            Return Helper.ConvertToHex(_rawValue)
        End Try
    End Function

End Class
