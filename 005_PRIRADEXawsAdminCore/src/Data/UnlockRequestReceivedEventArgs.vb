' Event data for a received unlock request; the assembly-internal constructor wraps the requesting
' user and computer names into a read-only UnlockRequestDetails object.
Namespace Data
Public Class UnlockRequestReceivedEventArgs
    Inherits System.EventArgs

    Private _Details As UnlockRequestDetails
    Public ReadOnly Property Details() As UnlockRequestDetails
        Get
            Return _Details
        End Get
    End Property


    Friend Sub New(ByVal userName As String, ByVal computerName As String)
        MyBase.New()
        _Details = New UnlockRequestDetails(userName, computerName)
    End Sub

End Class
End Namespace
