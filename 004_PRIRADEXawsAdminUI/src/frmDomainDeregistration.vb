Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Removes the given domain registrations of a mobile message group at the mobile service and
''' from the remarks and templates that reference them.
''' </summary>
Public Class frmDomainDeregistration
    Inherits frmProgress

    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _registrations As List(Of DomainRegistration)

    Public Sub New(remarkGroup As MobileRemarkGroup, registrations As IEnumerable(Of DomainRegistration))
        MyBase.New(My.Resources.frmDomainDeregistration_Progress)
        _remarkGroup = remarkGroup
        _registrations = registrations.ToList()
    End Sub

    Private Sub Deregister(registration As DomainRegistration)
        ' The service call comes first, so if it throws, the local remarks, templates and the
        ' group's registration list stay untouched for this item.
        MobileService.Instance.UnregisterDomain(_remarkGroup.PermissionToken, _remarkGroup.ID, registration.DomainName)
        registration.RemoveFromReferencingRemarks(_remarkGroup)
        registration.RemoveFromReferencingArchivedRemarks(_remarkGroup)
        registration.RemoveFromReferencingRemovedRemarks(_remarkGroup)
        registration.RemoveFromReferencingRemarkTemplates()
        ' Removed by ID only after every referencing remark and template has been cleaned, which
        ' the Remove... calls above do through this group.
        _remarkGroup.DomainRegistrations.Remove(registration.ID)
    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Each registration's domain name is the label passed to RunItems, and Deregister is the
        ' work done for it.
        RunItems(_registrations, Function(registration) registration.DomainName, AddressOf Deregister)
    End Sub

End Class
