' Declares callback signatures for unlock requests: one each for a received request, finished
' request creation and progress.
Namespace Data
    Public Delegate Sub UnlockRequestReceivedDelegate(ByVal e As UnlockRequestReceivedEventArgs)
    Public Delegate Sub UnlockRequestCreationCompletedDelegate(ByVal e As UnlockRequestCreationCompletedEventArgs)
    Public Delegate Sub UnlockRequestProgressChangedDelegate(ByVal e As UnlockRequestProgressChangedEventArgs)
End Namespace
