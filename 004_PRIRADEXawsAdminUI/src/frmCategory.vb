Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services

''' <summary>
''' Creates or edits one Category of a mobile message group: the change is sent to the mobile service
''' first, and only then applied to the local object. On OK, Category holds the new or changed entry.
''' Only the default text of the multilingual caption and description is edited here.
''' </summary>
Public Class frmCategory

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    Private ReadOnly _parentGroup As CategoryGroup
    Private _entity As Category

    Public ReadOnly Property Category As Category
        Get
            Return _entity
        End Get
    End Property

    ''' <summary>
    ''' Creates a new category in parentGroup.
    ''' </summary>
    Public Sub New(remarkGroup As MobileRemarkGroup, parentGroup As CategoryGroup)
        InitializeComponent()
        _remarkGroup = remarkGroup
        _parentGroup = parentGroup
    End Sub

    ''' <summary>
    ''' Edits an existing category.
    ''' </summary>
    Public Sub New(remarkGroup As MobileRemarkGroup, category As Category)
        InitializeComponent()
        _remarkGroup = remarkGroup
        _parentGroup = category.ParentGroup
        _entity = category
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = If(_entity Is Nothing, My.Resources.frmCategory_Title_CreateCategory, My.Resources.frmCategory_Title_EditCategory)
        If _entity IsNot Nothing Then
            txtCaption.Text = _entity.Caption.Default
            txtDescription.Text = If(_entity.Description Is Nothing, "", _entity.Description.Default)
            txtNotice.Text = _entity.Notice
            cbxPreselected.Checked = _entity.IsPreselected
            cbxHidden.Checked = _entity.IsHidden
        End If
        txtCaption.Select()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If txtCaption.Text.Trim.Length = 0 Then
            txtCaption.Select()
            _cp.Show(Me, My.Resources.Common_IncompleteInput, String.Format(My.Resources.Common_RequiredField, lblCaption.Text.TrimEnd(":"c)), False)
            Return
        End If
        _cp.Hide()

        Dim caption = If(_entity Is Nothing, New MultilingualString(), DirectCast(_entity.Caption.Clone(), MultilingualString))
        caption.Default = txtCaption.Text.Trim
        Dim description = If(_entity Is Nothing OrElse _entity.Description Is Nothing, New MultilingualString(), DirectCast(_entity.Description.Clone(), MultilingualString))
        description.Default = txtDescription.Text.Trim
        Dim notice = txtNotice.Text.Trim

        Cursor = Cursors.WaitCursor
        Try
            If _entity Is Nothing Then
                Dim id = Guid.NewGuid()
                ' The root group is sent as "no parent".
                Dim parentId As Guid? = If(_parentGroup Is Nothing OrElse _parentGroup.IsRootGroup, CType(Nothing, Guid?), _parentGroup.ID)
                MobileService.Instance.AddCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, parentId, id, caption, description, notice, cbxPreselected.Checked, cbxHidden.Checked)
                _entity = Category.Create(id, caption, description, notice, cbxPreselected.Checked, cbxHidden.Checked, _parentGroup)
            Else
                MobileService.Instance.ModifyCategory(_remarkGroup.PermissionToken, _remarkGroup.ID, _entity.ID, caption, description, notice, cbxPreselected.Checked, cbxHidden.Checked)
                _entity.Caption = caption
                _entity.Description = description
                _entity.Notice = notice
                _entity.IsPreselected = cbxPreselected.Checked
                _entity.IsHidden = cbxHidden.Checked
                _entity.UpdatedOn = DateTime.Now
                ' Remarks and templates show the caption, so they are updated as well.
                _entity.UpdateReferencedRemarks(_remarkGroup)
                _entity.UpdateReferencedArchivedRemarks(_remarkGroup)
                _entity.UpdateReferencedRemovedRemarks(_remarkGroup)
                _entity.UpdateReferencedRemarkTemplates()
            End If
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Logger.Instance.Log(ex, "C4A8")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
