Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one MicrosoftTeamsGroup of the pool in frmPoolGroup. On OK, TeamsGroup holds the created or changed group.
''' </summary>
Public Class frmMicrosoftTeamsGroup
    Inherits frmPoolGroup

    Friend WithEvents selMicrosoftTeams As New MicrosoftTeamsSelection()
    Private ReadOnly _group As MicrosoftTeamsGroup

    Public ReadOnly Property TeamsGroup As MicrosoftTeamsGroup
        Get
            Return _group
        End Get
    End Property

    Public Sub New()
        MyBase.New(EditMode.Create)
        ' A new group gets a fresh random Guid as its ID. TeamsGroup returns this same instance
        ' whether or not the dialog is confirmed.
        _group = MicrosoftTeamsGroup.CreateMicrosoftTeamsGroup(Guid.NewGuid())
        SetupUI()
    End Sub

    Public Sub New(group As MicrosoftTeamsGroup)
        MyBase.New(EditMode.Modify)
        _group = group
        ' SetupUI runs before the fields are filled, so the selection control is configured before
        ' FillList loads the group's existing channels.
        SetupUI()
        txtName.Text = _group.Name
        txtDescription.Text = _group.Description
        selMicrosoftTeams.FillList(_group.TeamsChannels, Nothing)
    End Sub

    Private Sub SetupUI()
        MyBase.SetupUI(selMicrosoftTeams, My.Resources.frmMicrosoftTeamsGroup_Title_Create, My.Resources.frmMicrosoftTeamsGroup_Title_Edit, My.Resources.MicrosoftTeamsPackage)
        selMicrosoftTeams.AllowNewItems = False
        selMicrosoftTeams.AllowGroupSelection = False
        selMicrosoftTeams.ShowMenu = True
    End Sub

    ''' <summary>
    ''' Returns True at the first difference. With equal counts, one selected ID that is missing
    ''' from the group means a channel was swapped. For example, the group holds {A,B} and the
    ''' selection is {A,C}.
    ''' </summary>
    Protected Overrides Function CheckModifications() As Boolean
        If _group.Name <> txtName.Text.Trim Then Return True
        If _group.Description <> txtDescription.Text.Trim Then Return True
        If selMicrosoftTeams.MicrosoftTeamsPoolEntities.Count <> _group.TeamsChannels.Count Then Return True
        Return selMicrosoftTeams.MicrosoftTeamsPoolEntities.Keys.Any(Function(id) Not _group.TeamsChannels.ContainsKey(id))
    End Function

    ''' <summary>
    ''' Name and description are stored trimmed, as CheckModifications compares them trimmed, so
    ''' whitespace alone is never a change.
    ''' </summary>
    Protected Overrides Sub UpdateGroupChanges()
        _group.Name = txtName.Text.Trim
        _group.Description = txtDescription.Text.Trim
        ' AddOrUpdate also drops the entries that are no longer selected.
        Dim entries = selMicrosoftTeams.MicrosoftTeamsPoolEntities.Values.OfType(Of MicrosoftTeamsChannel)().ToList()
        ' OfType passes on only the selected entries that are MicrosoftTeamsChannel instances and
        ' skips any other entity type.
        _group.TeamsChannels.AddOrUpdate(entries)
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        selMicrosoftTeams.CloseView()
    End Sub

End Class
