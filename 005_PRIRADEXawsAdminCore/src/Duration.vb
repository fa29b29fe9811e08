''' <summary>
''' Represents a duration. A duration is specified in minutes.
''' </summary>
Public Structure Duration
    ''' <summary>
    ''' True when Value holds no number, as in the instance returned by Permanently.
    ''' </summary>
    Public ReadOnly Property IsPermanently() As Boolean
        Get
            Return (Not Value.HasValue)
        End Get
    End Property

    Public Property Value() As Integer?

    Public Sub New(value As Integer)
        Me.Value = value
    End Sub

    Public Shared Function Permanently() As Duration
        Return New Duration
    End Function

    Public Overrides Function Equals(other As Object) As Boolean
        If (Not TypeOf other Is Duration) Then
            Return False
        End If

        Dim otherDuration As Duration = DirectCast(other, Duration)
        ' Two permanent durations are equal, and a permanent one never equals a finite one. Two
        ' finite ones compare their minutes, so 30 equals 30 but not 45.
        Return (Me.Value.HasValue = otherDuration.Value.HasValue AndAlso (Not otherDuration.Value.HasValue OrElse Me.Value.Value = otherDuration.Value.Value))
    End Function
End Structure
