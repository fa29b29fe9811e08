Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Read-only view of one code registration of a mobile message group, looked up by its ID.
''' </summary>
Public Class frmCodeRegistrationDetails

    Private ReadOnly _codeRegistrationId As Guid
    Private ReadOnly _remarkGroup As MobileRemarkGroup

    Public Sub New(codeRegistrationId As Guid, remarkGroup As MobileRemarkGroup)
        InitializeComponent()
        _codeRegistrationId = codeRegistrationId
        _remarkGroup = remarkGroup
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim registration As CodeRegistration = Nothing
        ' A missing remark group or an unknown ID leaves registration as Nothing; the ContainsKey
        ' test keeps the indexer from being called with an absent key.
        If _remarkGroup IsNot Nothing AndAlso _remarkGroup.CodeRegistrations.ContainsKey(_codeRegistrationId) Then
            registration = _remarkGroup.CodeRegistrations(_codeRegistrationId)
        End If
        If registration Is Nothing Then
            lblCode.Text = My.Resources.Common_NotAvailable
            ' Leaving early keeps the title and other labels as designed; only the code label
            ' reports that the registration is not available.
            Return
        End If
        Me.Text = registration.Code
        lblCode.Text = registration.Code
        lblLabel.Text = registration.Label
        ' "d" is the current culture's short date pattern; a registration with no ValidTo is shown
        ' as never expiring.
        lblValidTo.Text = If(registration.ValidTo.HasValue, registration.ValidTo.Value.ToString("d"), My.Resources.Common_Never)
        lblNotice.Text = registration.Notice
        btnClose.Select()
    End Sub

End Class
