''' <summary>
''' A status update time given as a date, stored with its seconds removed.
''' </summary>
Public Class StatusUpdateTimeDate
    Inherits StatusUpdateTime

#Region "(public) Properties"

    Public Property Value() As Date
        Get
            Return CType(_value, Date).Subtract(New TimeSpan(0, 0, CType(_value, Date).Second))
        End Get
        Set(ByVal value As Date)
            Me.HasValue = (value <> Date.MinValue)
            ' Removing the seconds turns 10:15:42 into 10:15:00. Only Date.MinValue counts as
            ' having no value.
            _value = value.Subtract(New TimeSpan(0, 0, value.Second))
        End Set
    End Property

#End Region

#Region "(public) Constructor(s)"

    Public Sub New(ByVal value As Date)
        MyBase.New()
        _type = TimeType.Date
        Me.Value = value
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Overrides Function ToString() As String
        ' Formatted with the sortable s pattern.
        Return Value.ToString("s")
    End Function

#End Region

End Class
