' Carries the outcome of an unlock request as event data, with a delegate whose only parameter is
' that data rather than the usual sender and arguments pair.
Namespace Data

Public Delegate Sub UnlockRequestCompletedDelegate(ByVal e As UnlockRequestCompletedEventArgs)

Public Class UnlockRequestCompletedEventArgs
    Inherits EventArgs

#Region " Enum "

    Public Enum UnlockRequestResult
        RequestSuccessful
        PendingRequestExisting
        PendingRequestCheckFailed
        NoLockFileExisting
        UserAborted
        Timeout
    End Enum

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Until the setter runs, this holds the enum's zero value, RequestSuccessful, so unset
    ''' arguments read as success.
    ''' </summary>
    Private _RequestResult As UnlockRequestResult

#End Region

#Region " Public Properties "

    Public Property RequestResult() As UnlockRequestResult
        Get
            Return _RequestResult
        End Get
        Set(ByVal value As UnlockRequestResult)
            _RequestResult = value
        End Set
    End Property

#End Region

End Class
End Namespace
