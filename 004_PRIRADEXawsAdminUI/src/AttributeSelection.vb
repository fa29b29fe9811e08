' Shows attributes and attribute groups in one grid and keeps a dictionary of the listed entities
' keyed by ID, in step with the grid rows. FillList replaces both the rows and the dictionary,
' then restores the saved column layout and sort order. AddAttribute and RemoveAttribute change
' both through modal dialogs. A grid item selection request opens a details dialog that matches
' the entity's type. CloseView stores the column layout in the settings.
Imports System.Drawing
Imports PRIRADEX.aws.Admin.Core

Public Class AttributeSelection
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#Region "Member"

    ''' <summary>
    ''' Each grid row's identifier is a key here, and every add or remove touches both the grid and
    ''' this dictionary. FillList uses Add, so an attribute and a group sharing an ID would throw.
    ''' </summary>
    Private _attributePoolEntities As New Dictionary(Of Guid, AttributePoolEntity)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the dictionary itself, so a caller that changes it bypasses the grid.
    ''' </summary>
    Public ReadOnly Property AttributePoolEntities As Dictionary(Of Guid, AttributePoolEntity)
        Get
            Return _attributePoolEntities
        End Get
    End Property

    ''' <summary>
    ''' This and AllowNewItems are only passed on to the pool browser in AddAttribute.
    ''' </summary>
    Public Property AllowGroupSelection As Boolean = True

    Public Property AllowNewItems As Boolean = False

    ''' <summary>
    ''' Has no backing field and reads and writes the tool strip's visibility directly.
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

#Region "Event handlers"

    Private Sub tmiAddItem_Click(sender As Object, e As EventArgs) Handles tmiAddItem.Click

        AddAttribute()

    End Sub

    Private Sub tmiRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiRemoveItem.Click

        RemoveAttribute()

    End Sub

    Private Sub dgvAttributes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAttributes.SelectionChanged

        ' FillList also calls this handler directly, so the Remove item's state matches newly
        ' loaded content.
        tmiRemoveItem.Enabled = dgvAttributes.SelectedRows.Count > 0

    End Sub

    Private Sub dgvAttributes_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvAttributes.ItemSelectionRequest

        ' The lookup throws KeyNotFoundException if a row's identifier has no dictionary entry.
        Dim attributePoolEntity As AttributePoolEntity = _attributePoolEntities(dgvAttributes.GetRowIdentifier(e.Row))
        ' An entity that is neither an attribute nor a group opens no dialog.
        If TypeOf attributePoolEntity Is Core.Attribute Then

            Dim attributeDetails As New frmAttributeDetails With {.Attribute = CType(attributePoolEntity, Core.Attribute)}
            attributeDetails.ShowDialog()

        ElseIf TypeOf attributePoolEntity Is AttributeGroup Then

            Dim attributeGroupDetails As New frmAttributeGroupDetails With {.AttributeGroup = CType(attributePoolEntity, AttributeGroup)}
            attributeGroupDetails.ShowDialog()

        End If

    End Sub

    Private Sub dgvAttributes_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvAttributes.ItemDeletionRequest

        RemoveAttribute()

    End Sub

#End Region

#Region "Methods"

    Public Sub FillList(attributes As AttributeCollection, attributeGroups As AttributeGroupCollection)

        ' The grid and the dictionary are both emptied before refilling, which keeps them aligned.
        ' Either argument may be Nothing.
        dgvAttributes.ClearRows()
        _attributePoolEntities.Clear()

        If Not attributes Is Nothing Then

            For Each attribute As Core.Attribute In attributes.Values

                dgvAttributes.AddRow(attribute.ID, CreateAttributeRow(attribute))
                _attributePoolEntities.Add(attribute.ID, attribute)

            Next

        End If

        If Not attributeGroups Is Nothing Then

            For Each attributeGroup As AttributeGroup In attributeGroups.Values

                dgvAttributes.AddRow(attributeGroup.ID, CreateAttributeGroupRow(attributeGroup))
                _attributePoolEntities.Add(attributeGroup.ID, attributeGroup)

            Next

        End If

        ' Saved column settings are applied in ascending Order. The Remove button state is then
        ' refreshed and the saved sort reapplied.
        dgvAttributes.RestoreColumnSettings(My.Settings.AttributeSelectionColumnSettings.OrderBy(Function(c) c.Order))
        dgvAttributes_SelectionChanged(dgvAttributes, EventArgs.Empty)
        dgvAttributes.RestoreGridSort()

    End Sub

    Public Sub CloseView()

        ' Skipping this call loses any column changes the user made in this session.
        SaveGridColumnSettings()

    End Sub

    Private Sub AddAttribute()

        Dim poolBrowser As New frmPoolBrowser(frmPoolBrowser.PoolType.Attribute)
        poolBrowser.AllowNewItems = _AllowNewItems
        poolBrowser.AllowGroupSelection = _AllowGroupSelection

        If poolBrowser.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim row As DataGridViewRow

            ' After the dialog, the selection holds only the browser's picks, whether they were
            ' newly added or already listed.
            dgvAttributes.ClearSelection()

            For Each attributePoolEntity As AttributePoolEntity In poolBrowser.SelectedAttributeEntities

                ' An entity already in the list is not added twice; its existing row is selected
                ' instead.
                If Not _attributePoolEntities.ContainsKey(attributePoolEntity.ID) Then

                    _attributePoolEntities.Add(attributePoolEntity.ID, attributePoolEntity)

                    If TypeOf attributePoolEntity Is Core.Attribute Then
                        row = CreateAttributeRow(CType(attributePoolEntity, Core.Attribute))
                    Else
                        row = CreateAttributeGroupRow(CType(attributePoolEntity, AttributeGroup))
                    End If

                    dgvAttributes.AddRow(attributePoolEntity.ID, row)
                    row.Selected = True

                Else

                    ' Finds the existing row by comparing each row's ID cell with the entity's ID.
                    ' This reuses the row variable.
                    For Each row In dgvAttributes.Rows
                        If CType(row.Cells(clmID.Name).Value, Guid) = attributePoolEntity.ID Then
                            row.Selected = True
                        End If
                    Next

                End If

            Next

            ' The sort is reapplied so the added rows fall into the current sort order.
            dgvAttributes.RestoreGridSort()

        End If

    End Sub

    Private Sub RemoveAttribute()

        If dgvAttributes.SelectedRows.Count > 0 Then

            ' The confirmation gets the selected count and only the first selected row's name.
            ' With three rows selected, it gets 3 and that row's name.
            Dim confirmation As New frmEntryConfirmation(dgvAttributes.SelectedRows.Count, dgvAttributes.SelectedRows(0).Cells(clmName.Index).Value.ToString, Nothing)

            If confirmation.ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each row As DataGridViewRow In dgvAttributes.SelectedRows

                    Dim id As Guid = CType(row.Cells(clmID.Index).Value, Guid)

                    ' The guard skips the dictionary step for a row without an entry, but that row
                    ' is still removed from the grid.
                    If _attributePoolEntities.ContainsKey(id) Then
                        _attributePoolEntities.Remove(id)
                    End If

                    dgvAttributes.RemoveRow(id)

                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' The cells are created from the grid's columns, so the column indexes below are valid. The
    ''' type icon's sort index goes into its own column next to the icon.
    ''' </summary>
    Private Function CreateAttributeRow(attribute As Core.Attribute) As DataGridViewRow

        Dim newRow As New DataGridViewRow
        newRow.CreateCells(dgvAttributes)

        Dim typeIconContainer As IconContainer = attribute.GetTypeImage
        newRow.Cells(clmType.Index).Value = typeIconContainer.Icon
        newRow.Cells(clmType.Index).ToolTipText = typeIconContainer.ToolTip

        newRow.Cells(clmTypeValue.Index).Value = typeIconContainer.SortIndex

        newRow.Cells(clmID.Index).Value = attribute.ID
        newRow.Cells(clmName.Index).Value = attribute.Name
        newRow.Cells(clmContent.Index).Value = attribute.GetContentString()
        newRow.Cells(clmDirectoryService.Index).Value = attribute.Source.GetCaption()

        Return newRow

    End Function

    ''' <summary>
    ''' Uses the same layout as an attribute row, except the directory service cell is empty and the
    ''' content cell holds the group's member names.
    ''' </summary>
    Private Function CreateAttributeGroupRow(attributeGroup As AttributeGroup) As DataGridViewRow

        Dim newRow As New DataGridViewRow
        newRow.CreateCells(dgvAttributes)

        Dim typeIconContainer As IconContainer = attributeGroup.GetTypeImage
        newRow.Cells(clmType.Index).Value = typeIconContainer.Icon
        newRow.Cells(clmType.Index).ToolTipText = typeIconContainer.ToolTip

        newRow.Cells(clmTypeValue.Index).Value = typeIconContainer.SortIndex

        newRow.Cells(clmID.Index).Value = attributeGroup.ID
        newRow.Cells(clmName.Index).Value = attributeGroup.Name
        newRow.Cells(clmDirectoryService.Index).Value = String.Empty
        newRow.Cells(clmContent.Index).Value = attributeGroup.GetContentNames

        Return newRow

    End Function

    ''' <summary>
    ''' A failed save is logged with a code instead of being raised, so closing continues and the
    ''' layout is lost.
    ''' </summary>
    Private Sub SaveGridColumnSettings()

        dgvAttributes.TransferColumnSettings(My.Settings.AttributeSelectionColumnSettings)

        Try

            My.Settings.Save()

        Catch ex As Exception

            Logger.Instance.Log(ex, "C2C8")

        End Try

    End Sub

#End Region

End Class
