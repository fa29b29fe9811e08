Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one MicrosoftTeamsGroup of the pool, in the style of frmAddressGroup. On OK, TeamsGroup holds the
''' created or changed group; the caller stores it.
''' </summary>
Public Class frmMicrosoftTeamsGroup

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    Private ReadOnly _group As MicrosoftTeamsGroup

    Public ReadOnly Property TeamsGroup As MicrosoftTeamsGroup
        Get
            Return _group
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _group = MicrosoftTeamsGroup.CreateMicrosoftTeamsGroup(Guid.NewGuid())
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(group As MicrosoftTeamsGroup)
        InitializeComponent()
        _group = group
        _editMode = EditMode.Modify
        SetupUI()
        txtName.Text = _group.Name
        txtDescription.Text = _group.Description
        selMicrosoftTeams.FillList(_group.TeamsChannels, Nothing)
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmMicrosoftTeamsGroup_Title_Create, My.Resources.frmMicrosoftTeamsGroup_Title_Edit)
        Me.Icon = System.Drawing.Icon.FromHandle(My.Resources.MicrosoftTeamsPackage.GetHicon)
        selMicrosoftTeams.AllowNewItems = False
        selMicrosoftTeams.AllowGroupSelection = False
        selMicrosoftTeams.ShowMenu = True
    End Sub

    Private Function IsValidUserInput() As Boolean
        If txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            Dim message = String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c))
            _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        End If
        _cp.Hide()
        Return True
    End Function

    Private Function CheckModifications() As Boolean
        If _group.Name <> txtName.Text.Trim Then Return True
        If _group.Description <> txtDescription.Text.Trim Then Return True
        If selMicrosoftTeams.MicrosoftTeamsPoolEntities.Count <> _group.TeamsChannels.Count Then Return True
        Return selMicrosoftTeams.MicrosoftTeamsPoolEntities.Keys.Any(Function(id) Not _group.TeamsChannels.ContainsKey(id))
    End Function

    Private Sub UpdateGroupChanges()
        _group.Name = txtName.Text.Trim
        _group.Description = txtDescription.Text.Trim
        ' AddOrUpdate also drops the entries that are no longer selected.
        Dim entries = selMicrosoftTeams.MicrosoftTeamsPoolEntities.Values.OfType(Of MicrosoftTeamsChannel)().ToList()
        _group.TeamsChannels.AddOrUpdate(entries)
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        If _editMode = EditMode.Create Then txtName.Select()
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        selMicrosoftTeams.CloseView()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        UpdateGroupChanges()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
