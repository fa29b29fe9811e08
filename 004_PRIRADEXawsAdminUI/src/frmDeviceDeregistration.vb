Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Deregisters the given mobile devices of a mobile message group at the mobile service, one by
''' one, showing the progress.
''' </summary>
Public Class frmDeviceDeregistration
    Inherits frmProgress

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _devices As List(Of MobileDevice)

    Public Sub New(remarkGroup As MobileRemarkGroup, devices As IEnumerable(Of MobileDevice))
        MyBase.New(My.Resources.frmDeviceDeregistration_Progress)
        _remarkGroup = remarkGroup
        _devices = devices.ToList()
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RunItems(_devices, Function(device) If(String.IsNullOrEmpty(device.Owner), device.ShortId, device.Owner),
                 Sub(device) MobileService.Instance.UnregisterDevice(_remarkGroup.PermissionToken, _remarkGroup.ID, device.ID))
    End Sub

End Class
