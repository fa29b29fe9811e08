Namespace Data
''' <summary>
''' Reports how an unlock request ended. RequestResult starts as the enum's first member,
''' RequestSuccessful, until it is set.
''' </summary>
Public Class UnlockRequestCreationCompletedEventArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' Values are numbered from 0 in declaration order. Reordering or inserting members changes the
    ''' default result and any stored numbers.
    ''' </summary>
    Public Enum UnlockRequestCreationResult

        ''' <summary>
        ''' The request has been successfully created and sent
        ''' </summary>
        RequestSuccessful

        ''' <summary>
        ''' There has been a previous request the response for which has not yet been evaluated
        ''' The unlock request has been cancelled
        ''' 
        ''' Only one unlock request may be pending; afterwards the current user cannot create further
        ''' requests. This prevents multiple MBM sessions from creating too many request files.
        ''' </summary>
        PendingRequestExisting

        ''' <summary>
        ''' The data folder could not be checked for previous unlock requests
        ''' </summary>
        PendingRequestCheckFailed

        ''' <summary>
        ''' There is no lock file in the locks database
        ''' The unlock request has been cancelled
        ''' </summary>
        NoLockFileExisting

        ''' <summary>
        ''' The unlock request was aborted by the user
        ''' </summary>
        UserAborted

        ''' <summary>
        ''' The wait time was exceeded
        ''' </summary>
        Timeout

    End Enum

    Private _RequestResult As UnlockRequestCreationResult
    Public Property RequestResult() As UnlockRequestCreationResult
        Get
            Return _RequestResult
        End Get
        Set(ByVal value As UnlockRequestCreationResult)
            _RequestResult = value
        End Set
    End Property


    ''' <summary>
    ''' RequestResult is left at its default, so a handler that never sets it reports success.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
