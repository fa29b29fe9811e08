' Severity levels are spaced by ten around Normal at zero, so they compare numerically.
Namespace ExceptionHandling

    Public Enum ErrorSeverity As Integer
        Lowest = -20
        Lower = -10
        [Normal] = 0
        Higher = 10
        Highest = 20
    End Enum

End Namespace
