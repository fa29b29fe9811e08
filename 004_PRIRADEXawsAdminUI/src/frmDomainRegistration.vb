Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Registers a new domain for a mobile message group at the mobile service. The service sends a
''' verification token to the verification user; frmDomainVerification confirms it. On OK,
''' DomainRegistration holds the new (unverified) registration.
''' </summary>
Public Class frmDomainRegistration

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _remarkGroup As MobileRemarkGroup

    ''' <summary>
    ''' Set only after the mobile service accepted the registration, so it is Nothing unless the
    ''' form closed with OK.
    ''' </summary>
    Public Property DomainRegistration As DomainRegistration

    Public Sub New(remarkGroup As MobileRemarkGroup)
        InitializeComponent()
        _remarkGroup = remarkGroup
        txtRegion.Text = DomainRegistration.DefaultRegionName
        cbxLanguage.DisplayMember = "DisplayName"
        For Each language In Category.SupportedLanguages
            cbxLanguage.Items.Add(language)
        Next
        ' Selects the first supported language; with none available, SelectedItem stays Nothing
        ' and no language name is sent.
        If cbxLanguage.Items.Count > 0 Then cbxLanguage.SelectedIndex = 0
    End Sub

    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
        Return False
    End Function

    Private Function IsValidUserInput() As Boolean
        Dim domainName = txtDomainName.Text.Trim
        If domainName.Length = 0 OrElse Uri.CheckHostName(domainName) <> UriHostNameType.Dns Then
            Return ShowInputError(txtDomainName, String.Format(My.Resources.Common_InvalidInputInField, lblDomainName.Text.TrimEnd(":"c)))
        End If
        ' The region must have 1 to 50 characters after trimming.
        If txtRegion.Text.Trim.Length = 0 OrElse txtRegion.Text.Trim.Length > 50 Then Return ShowInputError(txtRegion, My.Resources.frmDomainRegistration_InvalidInput_InvalidRegionLength)
        ' Duplicates are matched case-insensitively on the domain and region pair, so the same
        ' domain may be registered again under a different region.
        If _remarkGroup.DomainRegistrations.Values.Any(Function(r) String.Equals(r.DomainName, domainName, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(r.Region, txtRegion.Text.Trim, StringComparison.OrdinalIgnoreCase)) Then
            Return ShowInputError(txtDomainName, My.Resources.frmDomainRegistration_InvalidInput_DomainAlreadyExisting)
        End If
        Dim mail As System.Net.Mail.MailAddress = Nothing
        Try
            mail = New System.Net.Mail.MailAddress(txtVerificationUser.Text.Trim & If(txtVerificationUser.Text.Contains("@"), "", "@" & domainName))
        Catch ex As FormatException
            Return ShowInputError(txtVerificationUser, String.Format(My.Resources.Common_InvalidInputInField, lblVerificationUser.Text.TrimEnd(":"c)))
        End Try
        _cp.Hide()
        Return True
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        Dim domainName = txtDomainName.Text.Trim
        Dim region = txtRegion.Text.Trim
        Dim verificationUser = txtVerificationUser.Text.Trim
        ' TryCast yields Nothing if the selected item is not a CultureInfo, and then no language
        ' name is passed.
        Dim language = TryCast(cbxLanguage.SelectedItem, Globalization.CultureInfo)
        Cursor = Cursors.WaitCursor
        Try
            MobileService.Instance.RegisterDomain(_remarkGroup.PermissionToken, _remarkGroup.ID, domainName, region, verificationUser, If(language Is Nothing, Nothing, language.Name))
            ' Built locally with a new Guid only after RegisterDomain returned without an
            ' exception.
            DomainRegistration = DomainRegistration.CreateDomainRegistration(Guid.NewGuid(), domainName, region, verificationUser, 0)
            Me.DialogResult = DialogResult.OK
        Catch ex As MobileServiceException When ex.MessageID = MobileServiceException.ExMsg.RegistrationWithDomainAndRegionExists
            MessageBox.Show(Me, My.Resources.frmDomainRegistration_ServerError_RegistrationWithDomainAndRegionExists, My.Resources.frmDomainRegistration_ServerError_RegistrationWithDomainAndRegionExists_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As MobileServiceException When ex.MessageID = MobileServiceException.ExMsg.UnconfirmedRegistrationExists
            MessageBox.Show(Me, My.Resources.frmDomainRegistration_ServerError_UnconfirmedRegistrationExists, My.Resources.frmDomainRegistration_ServerError_UnconfirmedRegistrationExists_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            Logger.Instance.Log(ex, "D0E1")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
