''' <summary>
''' Assembly-internal holder for two settable values with no validation: the
''' IsLockedByUnknownProcess flag, False by default, and a LockFileInformation object that stays
''' Nothing until assigned.
''' </summary>
Friend Class LockInfo


    Private _IsLockedByUnknownProcess As Boolean
    Public Property IsLockedByUnknownProcess() As Boolean
        Get
            Return _IsLockedByUnknownProcess
        End Get
        Set(ByVal value As Boolean)
            _IsLockedByUnknownProcess = value
        End Set
    End Property


    Private _Information As LockFileInformation
    Public Property Information() As LockFileInformation
        Get
            Return _Information
        End Get
        Set(ByVal value As LockFileInformation)
            _Information = value
        End Set
    End Property

End Class
