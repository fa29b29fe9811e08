' Base class for the output formats an endpoint can carry; OfType casts to a concrete format and
' gives Nothing when the instance is of another kind.
Imports PRIRADEX.Utils.Persistency

Public MustInherit Class OutputFormat
    Inherits ObjectBase    

    Public MustOverride ReadOnly Property Type As OutputFormatType
    Public MustOverride Function Equals(outputFormat As OutputFormat) As Boolean
    Public MustOverride Function Clone() As OutputFormat

    Protected Sub New()
    End Sub

    Public Function OfType(Of T As OutputFormat)() As T
        Return TryCast(Me, T)
    End Function
End Class
