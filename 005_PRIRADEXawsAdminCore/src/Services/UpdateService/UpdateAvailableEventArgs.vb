' Event data carrying the release info that the update service returned, handed to the callback
' for an available update.
Imports PRIRADEX.aws.Admin.Core.UpdateService

Namespace Services.UpdateService
    Public Class UpdateAvailableEventArgs
        Inherits EventArgs

        Private ReadOnly _releaseInfo As ReleaseInfo
        Public ReadOnly Property ReleaseInfo() As ReleaseInfo
            Get
                Return _releaseInfo
            End Get
        End Property

        Public Sub New(releaseInfo As ReleaseInfo)
            _releaseInfo = releaseInfo
        End Sub
    End Class
End Namespace
