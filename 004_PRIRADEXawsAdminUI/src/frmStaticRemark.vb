Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one special (standalone) message: reason, message text (default language)
''' and the applications it is shown for. The remark is stored in StandaloneRemarks on save; on
''' OK, Remark holds it.
''' </summary>
Public Class frmStaticRemark

    ''' <summary>
    ''' The edit mode sets the title and decides whether a save adds the remark to
    ''' StandaloneRemarks.
    ''' </summary>
    Private ReadOnly _editMode As EditMode
    ''' <summary>
    ''' In modify mode this is the caller's object, edited in place. Its fields are written only in
    ''' btnSave_Click, so Cancel leaves it unchanged.
    ''' </summary>
    Private ReadOnly _remark As StandaloneRemark

    Public ReadOnly Property Remark As StandaloneRemark
        Get
            Return _remark
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _remark = StandaloneRemark.CreateRemark(Guid.NewGuid())
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(remark As StandaloneRemark)
        InitializeComponent()
        _remark = remark
        _editMode = EditMode.Modify
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmStaticRemark_Title_CreateRemark, My.Resources.frmStaticRemark_Title_ModifyRemark)
        selApplications.AllowNewItems = False
        selApplications.AllowGroupSelection = True
        selApplications.ShowMenu = True
        ' Only the default-language reason and message are shown and edited here.
        txtReason.Text = _remark.Reason.Default
        txtMessage.Text = _remark.Message.Default
        selApplications.FillApplicationList(_remark.Applications, _remark.ApplicationGroups)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The first check needs at least one application or group. The second rejects a selection
        ' made only of groups that are all empty.
        If Not selApplications.ContainsApplications AndAlso Not selApplications.ContainsApplicationGroups Then
            MessageBox.Show(Me, My.Resources.frmStaticRemark_IsValidUserInput_ErrorNoApplicationOrGroup, My.Resources.Common_IncompleteInput, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        If Not selApplications.ContainsApplications AndAlso Not selApplications.ContainsNonEmptyApplicationGroups Then
            MessageBox.Show(Me, My.Resources.frmStaticRemark_IsValidUserInput_ErrorNoApplicationInGroup, My.Resources.Common_IncompleteInput, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The reason is trimmed, and the message is kept exactly as entered.
        _remark.Reason.Default = txtReason.Text.Trim
        _remark.Message.Default = txtMessage.Text
        ' The selector's entities are split by type, so applications and groups go to separate
        ' collections.
        _remark.Applications.AddOrUpdate(selApplications.ApplicationPoolEntities.Values.OfType(Of Application).ToList())
        _remark.ApplicationGroups.AddOrUpdate(selApplications.ApplicationPoolEntities.Values.OfType(Of ApplicationGroup).ToList())
        _remark.ModificationDate = DateTime.Now
        ' Every save marks the remark for publication and stamps it with the local time.
        _remark.NeedsPublication = True
        ' A new remark is added under its Id only once, in create mode. Store then persists the
        ' whole list in both modes.
        If _editMode = EditMode.Create Then StandaloneRemarks.List.Add(_remark.Id, _remark)
        StandaloneRemarks.List.Store()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        ' The application selector's view is closed together with the form.
        selApplications.CloseView()
    End Sub

End Class
