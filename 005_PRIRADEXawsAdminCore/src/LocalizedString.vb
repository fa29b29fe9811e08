''' <summary>
''' Pairs one text value with the culture it belongs to. The culture is fixed at construction, while
''' the value can be replaced. Clone and Equals both work from the culture and the text, so a clone
''' always compares equal to its source.
''' </summary>
Public Class LocalizedString
    Implements ICloneable

#Region "(public) Properties"

    Private ReadOnly _culture As Globalization.CultureInfo
    Public ReadOnly Property Culture() As Globalization.CultureInfo
        Get
            Return _culture
        End Get
    End Property

    Private _value As String = Nothing
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            ' The assignment is skipped when the new text equals the current one; String.Equals
            ' counts two Nothing values as equal.
            If (Not String.Equals(value, _value)) Then
                _value = value
            End If
        End Set
    End Property

#End Region

#Region "(public) Constructor(s)"

    Public Sub New(ByVal culture As Globalization.CultureInfo, ByVal value As String)
        _culture = culture
        _value = value
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New LocalizedString(_culture, Value())
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (Not (TypeOf obj Is LocalizedString)) Then
            Return False
        End If

        Dim otherString As LocalizedString = CType(obj, LocalizedString)
        If (Not Me.Culture.Equals(otherString.Culture)) Then
            Return False
        End If
        If (Not String.Equals(_value, otherString.Value)) Then
            Return False
        End If

        Return True
    End Function

    Public Function MatchesSearch(ByVal pattern As String) As Boolean
        ' The search runs on the result of TextConverter.XmlToPlainText for the value, not on the
        ' stored text, and ignores case.
        Return TextConverter.XmlToPlainText(Value(), False).ContainsIgnoringCase(pattern)
    End Function

#End Region

End Class
