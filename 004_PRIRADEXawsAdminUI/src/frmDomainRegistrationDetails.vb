Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Read-only view of one domain registration of a mobile message group, looked up by its ID.
''' </summary>
Public Class frmDomainRegistrationDetails

    Private ReadOnly _domainRegistrationId As Guid
    Private ReadOnly _remarkGroup As MobileRemarkGroup

    Public Sub New(domainRegistrationId As Guid, remarkGroup As MobileRemarkGroup)
        InitializeComponent()
        _domainRegistrationId = domainRegistrationId
        _remarkGroup = remarkGroup
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim registration As DomainRegistration = Nothing
        ' The ContainsKey check covers both an unknown ID and a missing group. Either case shows
        ' only "not available" and leaves the other labels with their designer text.
        If _remarkGroup IsNot Nothing AndAlso _remarkGroup.DomainRegistrations.ContainsKey(_domainRegistrationId) Then
            registration = _remarkGroup.DomainRegistrations(_domainRegistrationId)
        End If
        If registration Is Nothing Then
            lblDomainName.Text = My.Resources.Common_NotAvailable
            Return
        End If
        Me.Text = registration.DomainName
        lblDomainName.Text = registration.DomainName
        lblRegion.Text = registration.Region
        lblStatus.Text = registration.Status.ToString
        lblVerificationUser.Text = registration.VerificationUser
        ' The created-on label and its caption are reused here to show the number of registered
        ' devices.
        lblCreatedOn.Text = registration.DeviceRegistrationsCount.ToString
        lblCreatedOnCaption.Text = "Registered devices:"
        btnClose.Select()
    End Sub

End Class
