Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Creates or edits one desktop message group: name, description and its publication
''' endpoints (EndpointList). Values are written only on save; on OK, RemarkGroup holds the
''' new or changed group and the caller stores it.
''' </summary>
Public Class frmRemarkGroup

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    Private _remarkGroup As RemarkGroup

    Public ReadOnly Property RemarkGroup As RemarkGroup
        Get
            Return _remarkGroup
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(remarkGroup As RemarkGroup)
        InitializeComponent()
        _remarkGroup = remarkGroup
        _editMode = EditMode.Modify
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmRemarkGroup_Title_CreateRemarkGroup, My.Resources.frmRemarkGroup_Title_EditRemarkGroup)
        eplEndpoints.RemarkGroupType = RemarkGroupType.Default
        If _remarkGroup IsNot Nothing Then
            txtName.Text = _remarkGroup.Name
            txtDescription.Text = _remarkGroup.Description
            eplEndpoints.RemarkGroupId = _remarkGroup.ID
            eplEndpoints.HasRemarkGroupActiveCertificate = _remarkGroup.CertificatePairs.Values.Any(Function(c) c.IsActive)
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
        _cp.Hide()
        Return True
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        Dim name = txtName.Text.Trim
        ' Same rule as the pool groups: a name used by another group is saved only after Yes.
        If RemarkGroups.List.Values.Any(Function(g) g.Name = name AndAlso (_remarkGroup Is Nothing OrElse g.ID <> _remarkGroup.ID)) Then
            If MessageBox.Show(Me, String.Format(My.Resources.frmRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsBody, name), My.Resources.frmRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        End If
        Try
            If _remarkGroup Is Nothing Then _remarkGroup = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
            _remarkGroup.Name = name
            _remarkGroup.Description = txtDescription.Text.Trim
            _remarkGroup.Endpoints.AddOrUpdate(eplEndpoints.Endpoints)
            ' A new group is stored here; an edited one is stored by the list that opened the dialog.
            If _editMode = EditMode.Create Then
                RemarkGroups.List.Add(_remarkGroup.ID, _remarkGroup)
                RemarkGroups.List.Store()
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
