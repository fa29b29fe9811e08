Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Verifies a registered domain of a mobile message group with the token the mobile service sent
''' to its verification user; the token can be sent again. On OK, VerifiedDomainId holds the ID
''' the service gave the verified registration.
''' </summary>
Public Class frmDomainVerification

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _domainRegistration As DomainRegistration

    Public Property VerifiedDomainId As Guid

    Public Sub New(remarkGroup As MobileRemarkGroup, domainRegistration As DomainRegistration)
        InitializeComponent()
        _remarkGroup = remarkGroup
        _domainRegistration = domainRegistration
        lblDomainName.Text = domainRegistration.DomainName
    End Sub

    Private Sub btnVerify_Click(sender As Object, e As EventArgs) Handles btnVerify.Click
        ' An empty or blank token shows the callout and never reaches the service.
        If txtToken.Text.Trim.Length = 0 Then
            txtToken.Select()
            _cp.Show(Me, My.Resources.Common_IncompleteInput, String.Format(My.Resources.Common_RequiredField, lblToken.Text.TrimEnd(":"c)), False)
            Return
        End If
        _cp.Hide()
        Cursor = Cursors.WaitCursor
        Try
            ' The ID comes back from the service. The local status is set to Verified only after
            ' this call succeeds, so on any error it stays unchanged and the form stays open.
            VerifiedDomainId = MobileService.Instance.VerifyDomain(_remarkGroup.PermissionToken, _remarkGroup.ID, _domainRegistration.DomainName, txtToken.Text.Trim)
            _domainRegistration.Status = DomainRegistration.RegistrationStatus.Verified
            Me.DialogResult = DialogResult.OK
        Catch ex As MobileServiceException When ex.MessageID = MobileServiceException.ExMsg.RegistrationNotFound
            MessageBox.Show(Me, My.Resources.frmDomainVerification_ServerError_RegistrationNotFound, My.Resources.frmDomainVerification_ServerError_RegistrationNotFound_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As MobileServiceException When ex.MessageID = MobileServiceException.ExMsg.TokenExpired
            MessageBox.Show(Me, My.Resources.frmDomainVerification_ServerError_TokenExpired, My.Resources.frmDomainVerification_ServerError_TokenExpired_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As MobileServiceException When ex.MessageID = MobileServiceException.ExMsg.TokenInvalid
            MessageBox.Show(Me, My.Resources.frmDomainVerification_ServerError_TokenInvalid, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            Logger.Instance.Log(ex, "D0E2")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnResendToken_Click(sender As Object, e As EventArgs) Handles btnResendToken.Click
        Cursor = Cursors.WaitCursor
        Try
            ' Asks for the token again in the current UI culture, not the language chosen at
            ' registration. On success no message is shown.
            MobileService.Instance.ResendToken(_remarkGroup.PermissionToken, _remarkGroup.ID, _domainRegistration.DomainName, Globalization.CultureInfo.CurrentUICulture.Name)
        Catch ex As Exception
            Logger.Instance.Log(ex, "D0E3")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
