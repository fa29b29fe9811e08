' Lets the user pick mobile devices from one remark group. The constructor passes the group to the
' device list, and the list starts loading only once the form is shown. Confirming copies the
' list's selection into SelectedDevices and closes the form with OK.
Imports PRIRADEX.aws.Admin.Core

Public Class frmMobileDeviceBrowser
    Private ReadOnly _remarkGroup As MobileRemarkGroup

    Private ReadOnly _selectedDevices As New List(Of MobileDevice)

    Public ReadOnly Property SelectedDevices As List(Of MobileDevice)
        Get
            Return _selectedDevices
        End Get
    End Property

    Sub New(remarkGroup As MobileRemarkGroup)
        _remarkGroup = remarkGroup

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mdsDevices.RemarkGroup = _remarkGroup
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.MobileRemarkGroup)
    End Sub

    Private Sub frmMobileDeviceBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Loading starts here rather than in the constructor, so it begins only after the form
        ' first appears.
        mdsDevices.StartLoading()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' The list is cleared first so the result holds only the current selection and nothing
        ' from an earlier confirm.
        _selectedDevices.Clear()

        For Each device In mdsDevices.SelectedDevices
            _selectedDevices.Add(device)
        Next

        DialogResult = DialogResult.OK
    End Sub

    Private Sub mdsDevices_ItemSelectionRequest(sender As Object, e As EventArgs) Handles mdsDevices.ItemSelectionRequest
        ' The request goes through the button so it takes the same copy-and-close path.
        btnSelect.PerformClick()
    End Sub

    Private Sub mdsDevices_SelectionChanged(sender As Object, e As EventArgs) Handles mdsDevices.SelectionChanged
        btnSelect.Enabled = mdsDevices.SelectedDevices.Any
    End Sub
End Class
