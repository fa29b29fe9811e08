Imports System.Xml.Serialization

''' <summary>
''' RegistryComparisonValue
''' </summary>
Public Class RegistryComparisonValueBinary
    Inherits RegistryComparisonValue

    ''' <summary>
    ''' Expected binary registry data, held as text rather than bytes so it can be compared
    ''' against either form.
    ''' </summary>
    Private _value As String
    ''' <value>The _value.</value>
    Public ReadOnly Property Value As String
        Get
            Return _value
        End Get
    End Property

    ''' <param name="name">The name.</param>
    ''' <param name="value">The _value.</param>
    ''' <param name="valueType">Type of the value.</param>
    ''' <param name="valueComparisonType">Type of the _value comparison.</param>
    Public Sub New(name As String, value As String, valueType As RegistryValueType, valueComparisonType As RegistryValueComparisonType)
        MyBase.New(name, valueType, valueComparisonType)
        _value = value
    End Sub


    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is equal to this instance; otherwise, <c>false</c>.
    ''' </returns>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Dim item As RegistryComparisonValueBinary = TryCast(obj, RegistryComparisonValueBinary)
        Return item IsNot Nothing AndAlso item.Value = Me._value AndAlso item.Type = Me.Type AndAlso item.ComparisonType = Me.ComparisonType AndAlso item.Name = Me.Name
    End Function


    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is match; otherwise, <c>false</c>.
    ''' </returns>
    Public Overrides Function IsMatch(obj As Object) As Boolean

        ' Any accepts anything before any type check, including Nothing and unsupported
        ' types.
        If Me.ComparisonType = RegistryValueComparisonType.Any Then
            Return True
        End If

        Dim value As String

        If TypeOf obj Is Byte() Then
            ' Byte arrays are turned into text with ToHexString before the comparison, so the
            ' stored Value has to be written in exactly the form that conversion gives.
            value = CType(obj, Byte()).ToHexString()
        ElseIf TypeOf obj Is String Then
            value = CStr(obj)
        Else
            ' Any other type, Nothing included, is no match.
            Return False
        End If

        Try
            ' This is an ordinal, case-sensitive comparison, so the hex letters in Value must
            ' have exactly the case the conversion produces. Every comparison type other than
            ' Ingnore ends here, so StartsWith, Contains and the bounds are never applied to
            ' binary data.
            Return String.Equals(value, _value)
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a new object that is a copy of the current instance.
    ''' </summary>
    ''' <returns>
    ''' A new object that is a copy of this instance.
    ''' </returns>
    Public Overrides Function Clone() As Object
        Return New RegistryComparisonValueBinary(Me.Name, Me.Value, Me.Type, Me.ComparisonType)
    End Function

    ''' <summary>
    ''' Returns a <see cref="System.String"/> that represents this instance.
    ''' </summary>
    ''' <returns>
    ''' A <see cref="System.String"/> that represents this instance.
    ''' </returns>
    Public Overrides Function ToString() As String
        Return Me.Value
    End Function

End Class

''' <summary>
''' RegistryComparisonValue
''' </summary>
Public Class RegistryComparisonValueInteger
    Inherits RegistryComparisonValue

    ''' <summary>
    ''' Expected 32-bit value; reads arrive as Integer, UInteger or numeric text.
    ''' </summary>
    Private _value As UInteger
    ''' <value>The _value.</value>
    Public ReadOnly Property Value As UInteger
        Get
            Return _value
        End Get
    End Property


    ''' <param name="name">The name.</param>
    ''' <param name="value">The _value.</param>
    ''' <param name="valueType">Type of the value.</param>
    ''' <param name="valueComparisonType">Type of the _value comparison.</param>
    Public Sub New(name As String, value As UInteger, valueType As RegistryValueType, valueComparisonType As RegistryValueComparisonType)
        MyBase.New(name, valueType, valueComparisonType)
        _value = value
    End Sub

    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is equal to this instance; otherwise, <c>false</c>.
    ''' </returns>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Dim item As RegistryComparisonValueInteger = TryCast(obj, RegistryComparisonValueInteger)
        Return item IsNot Nothing AndAlso item.Value = Me._value AndAlso item.Type = Me.Type AndAlso item.ComparisonType = Me.ComparisonType AndAlso item.Name = Me.Name
    End Function

    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is match; otherwise, <c>false</c>.
    ''' </returns>
    Public Overrides Function IsMatch(obj As Object) As Boolean

        If Me.ComparisonType = RegistryValueComparisonType.Any Then
            Return True
        End If

        Try
            Dim value As UInteger

            If TypeOf obj Is Integer Then
                ' Reinterprets the signed bits instead of converting the number, so a negative
                ' Integer never throws here. For example, -1 becomes 4294967295 and -2 becomes
                ' 4294967294.
                value = BitConverter.ToUInt32(BitConverter.GetBytes(CInt(obj)), 0)
            ElseIf TypeOf obj Is UInteger Then
                value = CUInt(obj)
            ElseIf TypeOf obj Is String Then
                ' Convert.ToUInt32 throws on text that is negative, non-numeric or above
                ' 4294967295. The catch below turns each of these into no match.
                value = Convert.ToUInt32(obj)
            Else
                Return False
            End If

            Select Case Me.ComparisonType
                Case RegistryValueComparisonType.Exact
                    Return value = Me.Value
                Case RegistryValueComparisonType.GreaterThan
                    ' GreaterThan is inclusive: an expected 10 matches a read value of 10 as
                    ' well as 11.
                    Return value >= Me.Value
                Case RegistryValueComparisonType.LessThan
                    ' LessThan is inclusive too: an expected 10 matches 10 and 9 but not 11.
                    Return value <= Me.Value
            End Select
        Catch ex As Exception
            Return False
        End Try

        ' Reached for StartsWith, EndsWith, Contains and any other comparison type, none of
        ' which ever match a number.
        Return False

    End Function

    ''' <summary>
    ''' Creates a new object that is a copy of the current instance.
    ''' </summary>
    ''' <returns>
    ''' A new object that is a copy of this instance.
    ''' </returns>
    Public Overrides Function Clone() As Object
        Return New RegistryComparisonValueInteger(Me.Name, Me.Value, Me.Type, Me.ComparisonType)
    End Function

    ''' <summary>
    ''' Returns a <see cref="System.String"/> that represents this instance.
    ''' </summary>
    ''' <returns>
    ''' A <see cref="System.String"/> that represents this instance.
    ''' </returns>
    Public Overrides Function ToString() As String
        Return Me.Value.ToString()
    End Function

End Class

''' <summary>
''' RegistryComparisonValue
''' </summary>
Public Class RegistryComparisonValueLong
    Inherits RegistryComparisonValue

    ''' <summary>
    ''' Expected 64-bit value; reads arrive as Long, ULong or numeric text.
    ''' </summary>
    Private _value As ULong
    ''' <value>The _value.</value>
    Public ReadOnly Property Value As ULong
        Get
            Return _value
        End Get
    End Property


    ''' <param name="name">The name.</param>
    ''' <param name="value">The _value.</param>
    ''' <param name="valueType">Type of the value.</param>
    ''' <param name="valueComparisonType">Type of the _value comparison.</param>
    Public Sub New(name As String, value As ULong, valueType As RegistryValueType, valueComparisonType As RegistryValueComparisonType)
        MyBase.New(name, valueType, valueComparisonType)
        _value = value
    End Sub

    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is equal to this instance; otherwise, <c>false</c>.
    ''' </returns>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Dim item As RegistryComparisonValueLong = TryCast(obj, RegistryComparisonValueLong)
        Return item IsNot Nothing AndAlso item.Value = Me._value AndAlso item.Type = Me.Type AndAlso item.ComparisonType = Me.ComparisonType AndAlso item.Name = Me.Name
    End Function

    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is match; otherwise, <c>false</c>.
    ''' </returns>
    Public Overrides Function IsMatch(obj As Object) As Boolean

        If Me.ComparisonType = RegistryValueComparisonType.Any Then
            Return True
        End If

        Try
            Dim value As ULong

            If TypeOf obj Is Long Then
                ' Same bitwise reinterpretation at 64 bits: -1 becomes 18446744073709551615,
                ' so a negative Long never throws here.
                value = BitConverter.ToUInt64(BitConverter.GetBytes(CLng(obj)), 0)
            ElseIf TypeOf obj Is ULong Then
                value = CULng(obj)
            ElseIf TypeOf obj Is String Then
                ' Text that is negative, non-numeric or above 18446744073709551615 throws, and
                ' the catch below reports it as no match.
                value = Convert.ToUInt64(obj)
            Else
                Return False
            End If

            Select Case Me.ComparisonType
                Case RegistryValueComparisonType.Exact
                    Return value = Me.Value
                Case RegistryValueComparisonType.GreaterThan
                    ' This bound is inclusive, as in the 32-bit class, so equal values match.
                    Return value >= Me.Value
                Case RegistryValueComparisonType.LessThan
                    Return value <= Me.Value
            End Select
        Catch ex As Exception
            Return False
        End Try

        ' StartsWith, EndsWith, Contains and other comparison types never match a number.
        Return False


    End Function

    ''' <summary>
    ''' Creates a new object that is a copy of the current instance.
    ''' </summary>
    ''' <returns>
    ''' A new object that is a copy of this instance.
    ''' </returns>
    Public Overrides Function Clone() As Object
        Return New RegistryComparisonValueLong(Me.Name, Me.Value, Me.Type, Me.ComparisonType)
    End Function

    ''' <summary>
    ''' Returns a <see cref="System.String"/> that represents this instance.
    ''' </summary>
    ''' <returns>
    ''' A <see cref="System.String"/> that represents this instance.
    ''' </returns>
    Public Overrides Function ToString() As String
        Return Me.Value.ToString()
    End Function

End Class


''' <summary>
''' RegistryComparisonValue
''' </summary>
Public Class RegistryComparisonValueMultiLineString
    Inherits RegistryComparisonValue

    ''' <summary>
    ''' Expected multi-line value. Matching treats the lines as one text joined with
    ''' Environment.NewLine, not line by line.
    ''' </summary>
    Private _value As String()
    ''' <value>The _value.</value>
    Public ReadOnly Property Value As String()
        Get
            Return _value
        End Get
    End Property


    ''' <param name="name">The name.</param>
    ''' <param name="value">The _value.</param>
    ''' <param name="valueType">Type of the value.</param>
    ''' <param name="valueComparisonType">Type of the _value comparison.</param>
    Public Sub New(name As String, value As String(), valueType As RegistryValueType, valueComparisonType As RegistryValueComparisonType)
        MyBase.New(name, valueType, valueComparisonType)
        _value = value
    End Sub

    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is equal to this instance; otherwise, <c>false</c>.
    ''' </returns>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Dim item As RegistryComparisonValueMultiLineString = TryCast(obj, RegistryComparisonValueMultiLineString)
        ' Both arrays must be non-null, of equal length, and equal element by element using
        ' case-sensitive string equality, unlike IsMatch, which ignores case. When either
        ' Value is Nothing the result is False.
        Return item IsNot Nothing AndAlso item.Type = Me.Type AndAlso item.ComparisonType = Me.ComparisonType AndAlso item.Name = Me.Name AndAlso item.Value?.Length = Me._value?.Length AndAlso item.Value IsNot Nothing AndAlso item.Value.SequenceEqual(Me._value)
    End Function

    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is match; otherwise, <c>false</c>.
    ''' </returns>
    Public Overrides Function IsMatch(obj As Object) As Boolean

        If Me.ComparisonType = RegistryValueComparisonType.Any Then
            Return True
        End If

        Dim value As String

        If TypeOf obj Is String() Then
            ' Actual lines are joined with the same separator as the expected lines. So
            ' StartsWith with {"a","b"} matches a read of {"a","b","c"}, because the joined
            ' "a", NewLine, "b" is a prefix of the joined read. A plain string input must
            ' separate its lines with Environment.NewLine to match.
            value = String.Join(Environment.NewLine, CType(obj, String()))
        ElseIf TypeOf obj Is String Then
            value = CStr(obj)
        Else
            Return False
        End If

        ' A Nothing expected array becomes empty text. StartsWith and EndsWith then match any
        ' read value, while Exact matches only an empty array or "".
        Dim source As String = If(Me.Value Is Nothing, String.Empty, String.Join(Environment.NewLine, Me.Value))

        Select Case Me.ComparisonType
            Case RegistryValueComparisonType.Exact
                Return String.Equals(value, source, StringComparison.InvariantCultureIgnoreCase)
            Case RegistryValueComparisonType.StartsWith
                ' The prefix applies to the joined text, not to whole lines, so expected
                ' {"ab"} also matches a first line of "abc".
                Return value.StartsWith(source, StringComparison.InvariantCultureIgnoreCase)
            Case RegistryValueComparisonType.EndsWith
                Return value.EndsWith(source, StringComparison.InvariantCultureIgnoreCase)
            Case RegistryValueComparisonType.Contains
                Return value.ContainsIgnoringCase(source)
        End Select

        ' GreaterThan and LessThan fall through to here and never match text.
        Return False

    End Function

    ''' <summary>
    ''' Creates a new object that is a copy of the current instance.
    ''' </summary>
    ''' <returns>
    ''' A new object that is a copy of this instance.
    ''' </returns>
    Public Overrides Function Clone() As Object
        ' The clone gets the same array instance, so a change to an element through one is
        ' seen through the other.
        Return New RegistryComparisonValueMultiLineString(Me.Name, Me.Value, Me.Type, Me.ComparisonType)
    End Function

    ''' <summary>
    ''' Returns a <see cref="System.String"/> that represents this instance.
    ''' </summary>
    ''' <returns>
    ''' A <see cref="System.String"/> that represents this instance.
    ''' </returns>
    Public Overrides Function ToString() As String
        ' Uses the same joining as IsMatch, so a Nothing array shows as empty text.
        Return If(Me.Value Is Nothing, String.Empty, String.Join(Environment.NewLine, Me.Value))
    End Function


End Class

''' <summary>
''' RegistryComparisonValue
''' </summary>
Public Class RegistryComparisonValueString
    Inherits RegistryComparisonValue

    ''' <summary>
    ''' Expected single-line text, matched without regard to case using the invariant culture.
    ''' </summary>
    Private _value As String
    ''' <value>The _value.</value>
    Public ReadOnly Property Value As String
        Get
            Return _value
        End Get
    End Property


    ''' <param name="name">The name.</param>
    ''' <param name="value">The _value.</param>
    ''' <param name="valueType">Type of the value.</param>
    ''' <param name="valueComparisonType">Type of the _value comparison.</param>
    Public Sub New(name As String, value As String, valueType As RegistryValueType, valueComparisonType As RegistryValueComparisonType)
        MyBase.New(name, valueType, valueComparisonType)
        _value = value
    End Sub


    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is equal to this instance; otherwise, <c>false</c>.
    ''' </returns>
    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Dim item As RegistryComparisonValueString = TryCast(obj, RegistryComparisonValueString)
        Return item IsNot Nothing AndAlso item.Value = Me._value AndAlso item.Type = Me.Type AndAlso item.ComparisonType = Me.ComparisonType AndAlso item.Name = Me.Name
    End Function


    ''' <param name="obj">The object.</param>
    ''' <returns>
    ''' <c>true</c> if the specified object is match; otherwise, <c>false</c>.
    ''' </returns>
    Public Overrides Function IsMatch(obj As Object) As Boolean

        If Me.ComparisonType = RegistryValueComparisonType.Any Then
            Return True
        End If

        Dim value As String

        If TypeOf obj Is String Then
            value = CStr(obj)
        Else
            ' Only String is accepted; a byte array, a number or Nothing is no match.
            Return False
        End If


        ' Nothing expected text is treated as empty: StartsWith and EndsWith then match any
        ' string, and Exact matches only "".
        Dim source As String = If(Me.Value Is Nothing, String.Empty, Me.Value)

        Select Case Me.ComparisonType
            Case RegistryValueComparisonType.Exact
                Return String.Equals(value, source, StringComparison.InvariantCultureIgnoreCase)
            Case RegistryValueComparisonType.StartsWith
                Return value.StartsWith(source, StringComparison.InvariantCultureIgnoreCase)
            Case RegistryValueComparisonType.EndsWith
                Return value.EndsWith(source, StringComparison.InvariantCultureIgnoreCase)
            Case RegistryValueComparisonType.Contains
                Return value.ContainsIgnoringCase(source)
        End Select

        ' GreaterThan and LessThan fall through to here and never match text.
        Return False

    End Function

    ''' <summary>
    ''' Creates a new object that is a copy of the current instance.
    ''' </summary>
    ''' <returns>
    ''' A new object that is a copy of this instance.
    ''' </returns>
    Public Overrides Function Clone() As Object
        Return New RegistryComparisonValueString(Me.Name, Me.Value, Me.Type, Me.ComparisonType)
    End Function

    ''' <summary>
    ''' Returns a <see cref="System.String"/> that represents this instance.
    ''' </summary>
    ''' <returns>
    ''' A <see cref="System.String"/> that represents this instance.
    ''' </returns>
    Public Overrides Function ToString() As String
        Return Me.Value
    End Function

End Class
