' Keeps user settings in user.config under a fixed subfolder of the user's application data
' folder.
Imports PRIRADEX.Utils.Configuration

Public Class MySettingsProvider
  Inherits CustomFileUserSettingsProvider

  Public Sub New()
    MyBase.New(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\CYSAREX AG\PRIRADEX-aws\Admin", "user.config")
  End Sub
End Class
