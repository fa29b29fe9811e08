''' <summary>
''' Dictionary of mobile devices keyed by their Guid ID.
''' </summary>
Public Class MobileDeviceCollection
    Inherits Dictionary(Of Guid, MobileDevice)

    Public Sub New()
        MyBase.New()
    End Sub

End Class
