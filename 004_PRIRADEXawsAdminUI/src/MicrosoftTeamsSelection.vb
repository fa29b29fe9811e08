' A selection control that lists Microsoft Teams channels and groups in a grid and keeps a
' dictionary of the same entities, keyed by ID, in step with the grid rows. FillList replaces both
' from collections, AddTeamsEntry merges picks from a pool browser dialog, and RemoveTeamsEntry
' drops the selected rows after confirmation. A selection request on a row looks its entity up by
' ID and opens the matching details dialog. RefreshView and CloseView persist the grid's column
' layout to My.Settings.
Imports PRIRADEX.aws.Admin.Core

Public Class MicrosoftTeamsSelection
    ''' <summary>
    ''' Model behind the grid: each key is the entity ID that is also stored as the row identifier
    ''' and in the clmID cell, so every add or remove must touch both. The property hands out this
    ''' same instance, so callers see and can change the live content.
    ''' </summary>
    Private _microsoftTeamsPoolEntities As New Dictionary(Of Guid, MicrosoftTeamsPoolEntity)
    Public ReadOnly Property MicrosoftTeamsPoolEntities As Dictionary(Of Guid, MicrosoftTeamsPoolEntity)
        Get
            Return _microsoftTeamsPoolEntities
        End Get
    End Property

    ''' <summary>
    ''' Forwarded to the pool browser when adding entries; defaults to True.
    ''' </summary>
    Private _AllowGroupSelection As Boolean = True
    Public Property AllowGroupSelection As Boolean
        Get
            Return _AllowGroupSelection
        End Get
        Set(value As Boolean)
            _AllowGroupSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Forwarded to the pool browser when adding entries; defaults to False.
    ''' </summary>
    Private _AllowNewItems As Boolean = False
    Public Property AllowNewItems As Boolean
        Get
            Return _AllowNewItems
        End Get
        Set(value As Boolean)
            _AllowNewItems = value
        End Set
    End Property

    ''' <summary>
    ''' Visible in the designer; it simply reads and writes the visibility of the tool strip, so it
    ''' holds no state of its own.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property ShowMenu As Boolean
        Get
            Return tspActions.Visible
        End Get
        Set(value As Boolean)
            tspActions.Visible = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub tmiAddItem_Click(sender As Object, e As EventArgs) Handles tmiAddItem.Click
        AddTeamsEntry()
    End Sub

    Private Sub tmiRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiRemoveItem.Click
        RemoveTeamsEntry()
    End Sub

    Private Sub dgvTeamsEntries_SelectionChanged(sender As Object, e As EventArgs) Handles dgvTeamsEntries.SelectionChanged
        ' FillList also calls this directly, so after a reload Remove is disabled until a row is
        ' selected.
        tmiRemoveItem.Enabled = (dgvTeamsEntries.SelectedRows.Count > 0)
    End Sub

    Private Sub dgvTeamsEntries_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvTeamsEntries.ItemSelectionRequest
        ' The dictionary indexer throws if the row's ID is missing, so this relies on grid and
        ' dictionary being in step; an entity that is neither a channel nor a group opens no
        ' dialog.
        Dim entity = _microsoftTeamsPoolEntities(dgvTeamsEntries.GetRowIdentifier(e.Row))

        If TypeOf (entity) Is MicrosoftTeamsChannel Then
            Dim frm As New frmMicrosoftTeamsChannelDetails(DirectCast(entity, MicrosoftTeamsChannel))
            frm.ShowDialog()
            frm.Dispose()
        ElseIf TypeOf (entity) Is MicrosoftTeamsGroup Then
            Dim frm As New frmMicrosoftTeamsGroupDetails(DirectCast(entity, MicrosoftTeamsGroup))
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    Private Sub dgvTeamsEntries_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvTeamsEntries.ItemDeletionRequest
        RemoveTeamsEntry()
    End Sub

    ''' <summary>
    ''' Replaces the whole content; either collection may be Nothing and is then skipped. Channels
    ''' are added before groups.
    ''' </summary>
    Public Sub FillList(teamsChannels As MicrosoftTeamsChannelCollection, teamsGroups As MicrosoftTeamsGroupCollection)
        dgvTeamsEntries.ClearRows()
        _microsoftTeamsPoolEntities.Clear()

        'Teams Channels einfügen
        If teamsChannels IsNot Nothing Then
            For Each teamsChannel In teamsChannels.Values
                dgvTeamsEntries.AddRow(teamsChannel.ID, CreateTeamsChannelRow(teamsChannel))
                ' The grid rows and the dictionary are cleared above; Dictionary.Add throws
                ' on an ID it already holds, including one shared by a channel and a group.
                _microsoftTeamsPoolEntities.Add(teamsChannel.ID, teamsChannel)
            Next
        End If

        'Teams Gruppen einfügen
        If teamsGroups IsNot Nothing Then
            For Each teamsGroup In teamsGroups.Values
                dgvTeamsEntries.AddRow(teamsGroup.ID, CreateTeamsGroupRow(teamsGroup))
                _microsoftTeamsPoolEntities.Add(teamsGroup.ID, teamsGroup)
            Next
        End If

        ' Restore the column settings that were saved previously.
        dgvTeamsEntries.RestoreColumnSettings(My.Settings.MicrosoftTeamsSelectionColumnSettings.OrderBy(Function(c) c.Order))

        ' Initialize possible context menu
        dgvTeamsEntries_SelectionChanged(dgvTeamsEntries, EventArgs.Empty)
        ' Rows were appended in collection order, so the saved sort is applied again afterwards.
        dgvTeamsEntries.RestoreGridSort()
    End Sub

    Public Sub RefreshView()
        ' Only persists column settings; rows are not reloaded.
        SaveGridColumnSettings()
    End Sub

    Public Sub CloseView()
        SaveGridColumnSettings()
    End Sub

    Private Sub AddTeamsEntry()
        Dim frm As New frmPoolBrowser(frmPoolBrowser.PoolType.MicrosoftTeams)
        frm.AllowNewItems = _AllowNewItems
        frm.AllowGroupSelection = _AllowGroupSelection
        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' Clearing first means that after the dialog only the entries just picked are
            ' selected, whether new or already listed.
            dgvTeamsEntries.ClearSelection()

            For Each poolEntity As MicrosoftTeamsPoolEntity In frm.SelectedMicrosoftTeamsEntities
                ' An entity already present is not added again; its existing row is found by
                ' scanning the ID cells and selected instead. Anything that is not a channel is
                ' cast as a group.
                If Not _microsoftTeamsPoolEntities.ContainsKey(poolEntity.ID) Then
                    _microsoftTeamsPoolEntities.Add(poolEntity.ID, poolEntity)
                    Dim row As DataGridViewRow
                    If TypeOf (poolEntity) Is MicrosoftTeamsChannel Then
                        row = CreateTeamsChannelRow(DirectCast(poolEntity, MicrosoftTeamsChannel))
                    Else
                        row = CreateTeamsGroupRow(DirectCast(poolEntity, MicrosoftTeamsGroup))
                    End If
                    dgvTeamsEntries.AddRow(poolEntity.ID, row)
                    row.Selected = True
                Else
                    For Each row As DataGridViewRow In dgvTeamsEntries.Rows
                        If CType(row.Cells(clmID.Name).Value, Guid) = poolEntity.ID Then
                            row.Selected = True
                        End If
                    Next
                End If
            Next
            ' New rows were appended at the end, so the grid is resorted.
            dgvTeamsEntries.RestoreGridSort()
        End If
        frm.Dispose()
    End Sub

    Private Sub RemoveTeamsEntry()
        If dgvTeamsEntries.SelectedRows.Count > 0 Then
            ' The confirmation gets the number of selected rows and the name of the first one.
            Dim confirmation As New frmEntryConfirmation(dgvTeamsEntries.SelectedRows.Count, dgvTeamsEntries.SelectedRows(0).Cells(clmName.Index).Value.ToString, Nothing)
            If confirmation.ShowDialog() = DialogResult.OK Then
                For Each row As DataGridViewRow In dgvTeamsEntries.SelectedRows
                    Dim id = CType(row.Cells(clmID.Index).Value, Guid)
                    ' The ContainsKey check keeps a row without a dictionary entry from failing;
                    ' the row is removed by ID either way.
                    If _microsoftTeamsPoolEntities.ContainsKey(id) Then _microsoftTeamsPoolEntities.Remove(id)
                    dgvTeamsEntries.RemoveRow(id)
                Next
            End If
            confirmation.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' CreateCells gives the detached row one cell per grid column so cells can be set by column
    ''' index. clmTypeValue carries the numeric sort index, so ordering by type does not depend on
    ''' the icon.
    ''' </summary>
    Private Function CreateTeamsChannelRow(teamsChannel As MicrosoftTeamsChannel) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvTeamsEntries)
        Dim iconContainer = teamsChannel.GetTypeImage()
        row.Cells(clmType.Index).Value = iconContainer.Icon
        row.Cells(clmType.Index).ToolTipText = iconContainer.ToolTip
        row.Cells(clmTypeValue.Index).Value = iconContainer.SortIndex
        row.Cells(clmID.Index).Value = teamsChannel.ID
        row.Cells(clmName.Index).Value = teamsChannel.Name
        row.Cells(clmContent.Index).Value = teamsChannel.GetContentString()
        Return row
    End Function

    ''' <summary>
    ''' Same layout as the channel row, except the content column is filled from GetContentNames.
    ''' </summary>
    Private Function CreateTeamsGroupRow(teamsGroup As MicrosoftTeamsGroup) As DataGridViewRow
        Dim row As New DataGridViewRow
        row.CreateCells(dgvTeamsEntries)
        Dim iconContainer = teamsGroup.GetTypeImage()
        row.Cells(clmType.Index).Value = iconContainer.Icon
        row.Cells(clmType.Index).ToolTipText = iconContainer.ToolTip
        row.Cells(clmTypeValue.Index).Value = iconContainer.SortIndex
        row.Cells(clmID.Index).Value = teamsGroup.ID
        row.Cells(clmName.Index).Value = teamsGroup.Name
        row.Cells(clmContent.Index).Value = teamsGroup.GetContentNames()
        Return row
    End Function

    ''' <summary>
    ''' Saves the column settings of the Grid
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        ' Save the column settings to the My.Settings object.
        dgvTeamsEntries.TransferColumnSettings(My.Settings.MicrosoftTeamsSelectionColumnSettings)

        ' Save the entire My.Settings object.
        Try
            ' A failed save is logged and not rethrown, so refreshing or closing the view still
            ' completes.
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "B4F0")
        End Try
    End Sub
End Class
