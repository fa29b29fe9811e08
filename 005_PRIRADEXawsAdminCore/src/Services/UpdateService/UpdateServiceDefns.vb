' Declares callback signatures for reporting an available update or an update error.
Namespace Services.UpdateService
  Public Delegate Sub UpdateAvailableDelegate(ByVal e As UpdateAvailableEventArgs)
  Public Delegate Sub UpdateErrorDelegate(ByVal e As UpdateErrorEventArgs)
End Namespace
