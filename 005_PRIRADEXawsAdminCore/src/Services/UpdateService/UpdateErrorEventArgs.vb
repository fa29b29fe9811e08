' Event data carrying the exception that ended an update check, handed to the update error
' callback.
Namespace Services.UpdateService
    Public Class UpdateErrorEventArgs
        Inherits EventArgs

        Private ReadOnly _error As Exception
        Public ReadOnly Property [Error]() As Exception
            Get
                Return _error
            End Get
        End Property

        Public Sub New([error] As Exception)
            _error = [error]
        End Sub
    End Class
End Namespace
