''' <summary>
''' A status update time given as a number of minutes; MobileStatusUpdate adds it to a remark start
''' with AddMinutes.
''' </summary>
Public Class StatusUpdateTimeOffset
    Inherits StatusUpdateTime

#Region "(public) Properties"

    Public Property Value() As Integer
        Get
            Return CType(_value, Integer)
        End Get
        Set(ByVal value As Integer)
            ' Zero counts as no value, so an offset of 0 minutes gives HasValue False.
            Me.HasValue = (value <> 0)
            _value = value
        End Set
    End Property

#End Region

#Region "(public) Constructor(s)"

    Public Sub New(ByVal value As Integer)
        MyBase.New()
        _type = TimeType.Offset
        Me.Value = value
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Overrides Function ToString() As String
        Return Value.ToString()
    End Function

#End Region

End Class
