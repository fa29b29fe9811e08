' A user control that lists registry entries and registry groups in one grid, lets the user add
' them through a pool browser dialog, and removes selected rows after a confirmation. A dictionary
' keyed by entity ID holds the entity objects behind the grid rows. FillList rebuilds the grid and
' the dictionary together, and the add and remove paths keep the two in step. Item selection
' requests from the grid look the entity up by row ID to open its detail dialog. Column layout is
' restored from application settings when filling and written back by RefreshView and CloseView,
' and a second class paints no background for disabled toolstrip items.
Imports PRIRADEX.aws.Admin.Core

Public Class RegistrySelection

#Region "Properties"

    ''' <summary>
    ''' Holds both RegistryEntry and RegistryGroup instances under the same ID the grid uses as its
    ''' row identifier; every grid row is expected to have a matching key here, because the
    ''' selection handler indexes it directly.
    ''' </summary>
    Private _registryPoolEntities As New Dictionary(Of Guid, RegistryPoolEntity)

    ''' <summary>
    ''' Returns the live dictionary rather than a copy, so callers read the current selection from
    ''' it, and changes made through it do not update the grid.
    ''' </summary>
    Public ReadOnly Property RegistryPoolEntities As Dictionary(Of Guid, RegistryPoolEntity)
        Get
            Return _registryPoolEntities
        End Get
    End Property

    ''' <summary>
    ''' Passed to the pool browser each time AddRegistryEntry opens it, so a change applies from the
    ''' next add onwards.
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
    ''' Shows or hides the whole action toolstrip.
    ''' </summary>
    <ComponentModel.Browsable(True)>
    Public Property ShowMenu As Boolean
        Get
            Return tspActions.Visible
        End Get
        Set(value As Boolean)
            tspActions.Visible = value
        End Set
    End Property

#End Region

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private Sub tmiAddItem_Click(sender As Object, e As EventArgs) Handles tmiAddItem.Click
        AddRegistryEntry()
    End Sub

    Private Sub tmiRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiRemoveItem.Click
        RemoveRegistryEntry()
    End Sub

    Private Sub dgvRegistryEntries_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRegistryEntries.SelectionChanged
        ' Also called directly from FillList so the Remove item matches the freshly loaded rows.
        tmiRemoveItem.Enabled = dgvRegistryEntries.SelectedRows.Count > 0
    End Sub

    Private Sub dgvRegistryEntries_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRegistryEntries.ItemSelectionRequest
        Dim rowGuid As Guid = dgvRegistryEntries.GetRowIdentifier(e.Row)
        ' The indexer throws KeyNotFoundException if the row's ID is not in the dictionary.
        Dim poolEntity As RegistryPoolEntity = _registryPoolEntities(rowGuid)

        ' Entries and groups open different detail dialogs; an entity of any other type opens
        ' nothing.
        If TypeOf poolEntity Is RegistryEntry Then
            Dim frm As New frmRegistryEntryDetails With {.RegistryEntry = DirectCast(poolEntity, RegistryEntry)}
            frm.ShowDialog()
            frm.Dispose()
        ElseIf TypeOf poolEntity Is RegistryGroup Then
            Dim frm As New frmRegistryGroupDetails With {.RegistryGroup = DirectCast(poolEntity, RegistryGroup)}
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub

    Private Sub dgvRegistryEntries_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRegistryEntries.ItemDeletionRequest
        RemoveRegistryEntry()
    End Sub

    ''' <summary>
    ''' Both collections are optional, and a Nothing collection simply adds no rows. An ID that
    ''' appears twice across entries and groups makes Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Sub FillList(registryEntries As RegistryEntryCollection, registryGroups As RegistryGroupCollection)
        dgvRegistryEntries.ClearRows()
        _registryPoolEntities.Clear()

        If registryEntries IsNot Nothing Then
            For Each registryEntry As RegistryEntry In registryEntries.Values
                dgvRegistryEntries.AddRow(registryEntry.ID, CreateRegistryEntryRow(registryEntry))
                _registryPoolEntities.Add(registryEntry.ID, registryEntry)
            Next
        End If

        If registryGroups IsNot Nothing Then
            For Each registryGroup As RegistryGroup In registryGroups.Values
                dgvRegistryEntries.AddRow(registryGroup.ID, CreateRegistryGroupRow(registryGroup))
                _registryPoolEntities.Add(registryGroup.ID, registryGroup)
            Next
        End If

        ' Saved column settings are reapplied in ascending Order.
        dgvRegistryEntries.RestoreColumnSettings(My.Settings.RegistrySelectionColumnSettings.OrderBy(Function(c) c.Order))

        dgvRegistryEntries_SelectionChanged(dgvRegistryEntries, EventArgs.Empty)

        ' Reapplies the grid sort so the filled rows appear in the saved order.
        dgvRegistryEntries.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Both RefreshView and CloseView only persist the current column layout.
    ''' </summary>
    Public Sub RefreshView()
        SaveGridColumnSettings()
    End Sub

    Public Sub CloseView()
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Zeigt einen Browser an und fügt selektierte Einträge/Gruppen zur Liste hinzu
    ''' </summary>
    Private Sub AddRegistryEntry()
        Dim frm As New frmPoolBrowser(frmPoolBrowser.PoolType.Registry) With {.AllowNewItems = _AllowNewItems, .AllowGroupSelection = _AllowGroupSelection}

        If frm.ShowDialog(Me) = DialogResult.OK Then
            Dim newRow As DataGridViewRow

            ' Cleared first so that afterwards exactly the entities picked in the browser are
            ' selected, whether they are new or already listed.
            dgvRegistryEntries.ClearSelection()

            For Each poolEntity As RegistryPoolEntity In frm.SelectedRegistryEntities
                ' An ID that is already listed is not added twice; its existing row is selected
                ' instead. For example, picking A (new) and B (already listed) adds and selects
                ' one row for A, selects B's row, and grows the dictionary by one.
                If Not _registryPoolEntities.ContainsKey(poolEntity.ID) Then
                    _registryPoolEntities.Add(poolEntity.ID, poolEntity)

                    If TypeOf poolEntity Is RegistryEntry Then
                        newRow = CreateRegistryEntryRow(DirectCast(poolEntity, RegistryEntry))
                    Else
                        newRow = CreateRegistryGroupRow(DirectCast(poolEntity, RegistryGroup))
                    End If

                    dgvRegistryEntries.AddRow(poolEntity.ID, newRow)
                    newRow.Selected = True
                Else
                    For Each row As DataGridViewRow In dgvRegistryEntries.Rows
                        ' Linear scan over all rows, comparing the Guid in the ID column.
                        If DirectCast(row.Cells(clmID.Name).Value, Guid) = poolEntity.ID Then
                            row.Selected = True
                        End If
                    Next row
                End If
            Next poolEntity

            ' Reapplies the current sort so the appended rows move into their sorted positions.
            dgvRegistryEntries.RestoreGridSort()
        End If
        frm.Dispose()
    End Sub

    Private Sub RemoveRegistryEntry()
        If dgvRegistryEntries.SelectedRows.Count > 0 Then
            ' The confirmation shows the number of selected rows and the name of the first
            ' selected one.
            Dim frm As New frmEntryConfirmation(dgvRegistryEntries.SelectedRows.Count, dgvRegistryEntries.SelectedRows(0).Cells(clmName.Index).Value.ToString(), Nothing)

            If frm.ShowDialog() = DialogResult.OK Then
                For Each row As DataGridViewRow In dgvRegistryEntries.SelectedRows
                    Dim id As Guid = DirectCast(row.Cells(clmID.Index).Value, Guid)

                    ' Removing from the dictionary and the grid together keeps the two in step.
                    If _registryPoolEntities.ContainsKey(id) Then
                        _registryPoolEntities.Remove(id)
                    End If

                    dgvRegistryEntries.RemoveRow(id)
                Next row
            End If
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' CreateCells uses the grid's columns as the template, so the column indexes below match the
    ''' target grid before the row is added. The type column holds the icon, while clmTypeValue
    ''' holds its numeric SortIndex.
    ''' </summary>
    Private Function CreateRegistryEntryRow(registryEntry As RegistryEntry) As DataGridViewRow
        Dim gridRegistryEntryRow As New DataGridViewRow
        gridRegistryEntryRow.CreateCells(dgvRegistryEntries)

        Dim registryEntryTypeImage = registryEntry.GetTypeImage

        gridRegistryEntryRow.Cells(clmType.Index).Value = registryEntryTypeImage.Icon
        gridRegistryEntryRow.Cells(clmType.Index).ToolTipText = registryEntryTypeImage.ToolTip
        gridRegistryEntryRow.Cells(clmTypeValue.Index).Value = registryEntryTypeImage.SortIndex
        gridRegistryEntryRow.Cells(clmID.Index).Value = registryEntry.ID
        gridRegistryEntryRow.Cells(clmName.Index).Value = registryEntry.Name
        gridRegistryEntryRow.Cells(clmContent.Index).Value = registryEntry.GetContentString(True)

        Return gridRegistryEntryRow
    End Function

    ''' <summary>
    ''' Same layout as an entry row, but the content column shows the group's member names from
    ''' GetContentNames.
    ''' </summary>
    Private Function CreateRegistryGroupRow(registryGroup As RegistryGroup) As DataGridViewRow
        Dim gridRegistryEntryRow As New DataGridViewRow
        gridRegistryEntryRow.CreateCells(dgvRegistryEntries)

        Dim registryEntryTypeImage = registryGroup.GetTypeImage

        gridRegistryEntryRow.Cells(clmType.Index).Value = registryEntryTypeImage.Icon
        gridRegistryEntryRow.Cells(clmType.Index).ToolTipText = registryEntryTypeImage.ToolTip
        gridRegistryEntryRow.Cells(clmTypeValue.Index).Value = registryEntryTypeImage.SortIndex
        gridRegistryEntryRow.Cells(clmID.Index).Value = registryGroup.ID
        gridRegistryEntryRow.Cells(clmName.Index).Value = registryGroup.Name
        gridRegistryEntryRow.Cells(clmContent.Index).Value = registryGroup.GetContentNames

        Return gridRegistryEntryRow
    End Function

    Private Sub SaveGridColumnSettings()
        ' Copies the grid's current column state into the settings object before it is saved.
        dgvRegistryEntries.TransferColumnSettings(My.Settings.RegistrySelectionColumnSettings)

        ' A failed save is logged instead of raised, so refreshing or closing the view still
        ' completes.
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "F35E")
        End Try
    End Sub

End Class

''' <summary>
''' Skips the background painting for disabled items, so hovering or pressing them draws no
''' highlight, while enabled items render as the professional renderer normally does.
''' </summary>
Public Class CustomToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        ' Überprüfen, ob das Element aktiviert ist
        If e.Item.Enabled Then
            MyBase.OnRenderMenuItemBackground(e)
        End If
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        ' Überprüfen, ob das Element aktiviert ist
        If e.Item.Enabled Then
            MyBase.OnRenderButtonBackground(e)
        End If
    End Sub

End Class
