Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Creates or edits one mobile message group: name, description, the address mobile clients use and its publication
''' endpoints (EndpointList). Values are written only on save; on OK, RemarkGroup holds the
''' new or changed group and the caller stores it.
''' </summary>
Public Class frmMobileRemarkGroup

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    Private _remarkGroup As MobileRemarkGroup

    Public ReadOnly Property RemarkGroup As MobileRemarkGroup
        Get
            Return _remarkGroup
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(remarkGroup As MobileRemarkGroup)
        InitializeComponent()
        _remarkGroup = remarkGroup
        _editMode = EditMode.Modify
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmRemarkGroup_Title_CreateRemarkGroup, My.Resources.frmRemarkGroup_Title_EditRemarkGroup)
        eplEndpoints.RemarkGroupType = RemarkGroupType.Mobile
        If _remarkGroup IsNot Nothing Then
            txtName.Text = _remarkGroup.Name
            txtDescription.Text = _remarkGroup.Description
            eplEndpoints.RemarkGroupId = _remarkGroup.ID
            txtPublicClientAccessLocation.Text = If(_remarkGroup.PublicClientAccessLocation?.ToString, "")
            eplEndpoints.Initialize(_remarkGroup.Endpoints)
        Else
            eplEndpoints.Initialize(New EndpointCollection())
        End If
    End Sub

    Private Function IsValidUserInput() As Boolean
        If txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            _cp.Show(Me, My.Resources.Common_IncompleteInput, String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c)), False)
            Return False
        End If
        Dim location As Uri = Nothing
        If txtPublicClientAccessLocation.Text.Trim.Length > 0 AndAlso Not Uri.TryCreate(txtPublicClientAccessLocation.Text.Trim, UriKind.Absolute, location) Then
            txtPublicClientAccessLocation.Select()
            _cp.Show(Me, My.Resources.Common_InvalidInput, My.Resources.Common_InvalidUrl_Http, False)
            Return False
        End If
        _cp.Hide()
        Return True
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        Dim name = txtName.Text.Trim
        ' Same rule as the pool groups: a name used by another group is saved only after Yes.
        If MobileRemarkGroups.List.Values.Any(Function(g) g.Name = name AndAlso (_remarkGroup Is Nothing OrElse g.ID <> _remarkGroup.ID)) Then
            If MessageBox.Show(Me, String.Format(My.Resources.frmMobileRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsBody, name), My.Resources.frmMobileRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        End If
        Try
            Dim location As Uri = Nothing
            Uri.TryCreate(txtPublicClientAccessLocation.Text.Trim, UriKind.Absolute, location)
            If _remarkGroup Is Nothing Then
                ' A new group is registered at the mobile service first; the service hands out the
                ' permission token for all later calls.
                Dim id = Guid.NewGuid()
                Dim customerId = Global.PRIRADEX.aws.Admin.Core.Security.Licence.GetLicence(Global.PRIRADEX.aws.Admin.Core.Security.Licence.ProductType.MobileClients).CustomerId
                Dim permissionToken = MobileService.Instance.RegisterRemarkGroup(id, customerId, location)
                _remarkGroup = MobileRemarkGroup.CreateRemarkGroup(id, permissionToken)
            ElseIf Not Equals(location, _remarkGroup.PublicClientAccessLocation) Then
                MobileService.Instance.ModifyRemarkGroup(_remarkGroup.PermissionToken, _remarkGroup.ID, location)
            End If
            _remarkGroup.Name = name
            _remarkGroup.Description = txtDescription.Text.Trim
            _remarkGroup.PublicClientAccessLocation = location
            _remarkGroup.Endpoints.AddOrUpdate(eplEndpoints.Endpoints)
            ' A new group is stored here; an edited one is stored by the list that opened the dialog.
            If _editMode = EditMode.Create Then
                MobileRemarkGroups.List.Add(_remarkGroup.ID, _remarkGroup)
                MobileRemarkGroups.List.Store()
            End If
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Logger.Instance.Log(ex, "A61C")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        End Try
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        eplEndpoints.CloseView()
    End Sub

End Class
