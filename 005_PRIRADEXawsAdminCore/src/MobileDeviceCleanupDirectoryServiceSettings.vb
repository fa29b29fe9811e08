' Bundles the directory entry point and the email attribute name used when cleaning up registered
' mobile devices; both fields are read-only once constructed.
Imports PRIRADEX.aws.Admin.Core.DirectoryService

''' <summary>
''' Verzeichnisdienst-Einstellungen für die Bereinigung registrierter mobiler Geräte
''' </summary>
Public Class MobileDeviceCleanupDirectoryServiceSettings
    Public ReadOnly EntryPoint As EntryPoint

    Public ReadOnly EmailAttributeName As String

    Public Sub New(entryPoint As EntryPoint,
                   emailAttributeName As String)
        Me.EntryPoint = entryPoint
        Me.EmailAttributeName = emailAttributeName
    End Sub
End Class
