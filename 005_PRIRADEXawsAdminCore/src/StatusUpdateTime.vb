''' <summary>
''' The base of the two kinds of status update time, a date or a minute offset. It holds the raw
''' value in an Object field, together with a type tag that the subclass constructor sets. A plain
''' instance has type None and no value. Equals checks the tag and then compares the subclass
''' values.
''' </summary>
Public Class StatusUpdateTime

#Region "(protected) Fields"

    ''' <summary>
    ''' This holds a Date for the Date type and an Integer for the Offset type; the subclasses cast
    ''' it back in their Value getters.
    ''' </summary>
    Protected _value As Object
    Protected _type As StatusUpdateTime.TimeType

#End Region

#Region "(public) Enumeration(s)"

    Public Enum TimeType
        None
        Offset
        [Date]
    End Enum

#End Region

#Region "(public) Properties"

    Private _hasValue As Boolean
    Public Property HasValue() As Boolean
        Get
            Return _hasValue
        End Get
        Set(ByVal value As Boolean)
            _hasValue = value
        End Set
    End Property

    Public ReadOnly Property Type() As TimeType
        Get
            Return _type
        End Get
    End Property

#End Region

#Region "(public) Constructor(s)"

    Public Sub New()
        Me._type = TimeType.None
        Me._hasValue = False
    End Sub

#End Region

#Region "(public) Method(s)"

    Public Overrides Function ToString() As String
        Return String.Empty
    End Function

    Public Overloads Function Equals(ByVal statusUpdateTime As Core.StatusUpdateTime) As Boolean
        If (Not Me.Type = statusUpdateTime.Type) Then
            Return False
        End If

        ' For None, matching types are enough; the values are not compared.
        If (Me.Type = Core.StatusUpdateTime.TimeType.Date) Then
            If (Not CType(Me, Core.StatusUpdateTimeDate).Value = CType(statusUpdateTime, Core.StatusUpdateTimeDate).Value) Then
                Return False
            End If
        ElseIf (Me.Type = Core.StatusUpdateTime.TimeType.Offset) Then
            If (Not CType(Me, Core.StatusUpdateTimeOffset).Value = CType(statusUpdateTime, Core.StatusUpdateTimeOffset).Value) Then
                Return False
            End If
        End If

        Return True
    End Function

#End Region

End Class
