''' <summary>
''' Holds a Long comparison value and a flag that marks it as a date/time value. Clone copies both
''' fields, but Equals and ToString use only the number.
''' </summary>
Public Class AttributeComparisonValueLong
    Inherits AttributeComparisonValue

    Private _value As Long
    Private _isDateTime As Boolean

    Public ReadOnly Property Value As Long
        Get
            Return _value
        End Get
    End Property

    Public ReadOnly Property IsDateTime As Boolean
        Get
            Return _isDateTime
        End Get
    End Property

    Public Sub New(value As Long, isDateTime As Boolean)
        _value = value
        _isDateTime = isDateTime
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim compareValue As AttributeComparisonValueLong = TryCast(obj, AttributeComparisonValueLong)
        If compareValue Is Nothing Then Return False
        ' Only the number is compared, so 5 flagged as date/time equals 5 unflagged; Nothing or
        ' any other type gives False.
        Return compareValue.Value = _value
    End Function

    Public Overrides Function Clone() As Object
        Return New AttributeComparisonValueLong(Value, IsDateTime)
    End Function

    Public Overrides Function ToString() As String
        Return Value.ToString()
    End Function

End Class
