' A user control for building a selection of email addresses and address groups, listed in a grid
' and mirrored in a dictionary keyed by entity ID. FillList loads an initial set and restores the
' saved column layout and sort. Adding goes through a pool browser dialog, and removing asks for
' confirmation first; both keep the grid and the dictionary in step. Activating a row opens a
' details dialog for that entity's kind, and CloseView persists the column layout.
Imports PRIRADEX.aws.Admin.Core

Public Class EmailAddressSelection

#Region " Properties "
    ''' <summary>
    ''' Callers read the selection from this dictionary, and each key equals the ID in some grid
    ''' row's clmID cell, so the two must always be changed together.
    ''' </summary>
    Private _emailPoolEntities As New Dictionary(Of Guid, EmailPoolEntity)
    Public ReadOnly Property EmailPoolEntities() As Dictionary(Of Guid, EmailPoolEntity)
        Get
            Return _emailPoolEntities
        End Get
    End Property

    ''' <summary>
    ''' Forwarded to the pool browser on every add; it defaults to allowing groups.
    ''' </summary>
    Private _AllowGroupSelection As Boolean = True
    Public Property AllowGroupSelection() As Boolean
        Get
            Return _AllowGroupSelection
        End Get
        Set(value As Boolean)
            _AllowGroupSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Also forwarded to the pool browser on every add; off by default.
    ''' </summary>
    Private _AllowNewItems As Boolean = False
    Public Property AllowNewItems() As Boolean
        Get
            Return _AllowNewItems
        End Get
        Set(value As Boolean)
            _AllowNewItems = value
        End Set
    End Property

    ''' <summary>
    ''' Backed directly by the toolstrip's visibility instead of a field, and Browsable exposes it
    ''' in the designer's property grid.
    ''' </summary>
    <ComponentModel.Browsable(True)>
    Public Property ShowMenu() As Boolean
        Get
            Return tspActions.Visible
        End Get
        Set(value As Boolean)
            tspActions.Visible = value
        End Set
    End Property
#End Region

#Region " Page Controls "
    Private Sub tmiAddItem_Click(sender As Object, e As EventArgs) Handles tmiAddItem.Click
        AddEmailAddress()
    End Sub

    Private Sub tmiRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiRemoveItem.Click
        RemoveEmailAddress()
    End Sub

    Private Sub dgvEmailAddress_SelectionChanged(sender As Object, e As EventArgs) Handles dgvEmailAddress.SelectionChanged
        ' FillList also calls this handler directly, so the Remove item starts with the right
        ' enabled state after a reload.
        tmiRemoveItem.Enabled = (dgvEmailAddress.SelectedRows.Count > 0)
    End Sub

    Private Sub dgvEmailAddress_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvEmailAddress.ItemSelectionRequest
        ' The lookup assumes every row's identifier has a dictionary entry; an unmatched ID throws
        ' KeyNotFoundException.
        Dim curEmailPoolEntity As EmailPoolEntity = _emailPoolEntities(dgvEmailAddress.GetRowIdentifier(e.Row))
        ' Only these two entity kinds get a dialog; each modal form is disposed explicitly because
        ' closing a ShowDialog form does not dispose it.
        If TypeOf curEmailPoolEntity Is EmailAddress Then
            Dim curEmailAddressDetails As New frmEmailAddressDetails With {.EmailAddress = DirectCast(curEmailPoolEntity, EmailAddress)}
            curEmailAddressDetails.ShowDialog()
            curEmailAddressDetails.Dispose()
        ElseIf TypeOf curEmailPoolEntity Is EmailAddressGroup Then
            Dim curAddressGroupDetails As New frmEmailAddressGroupDetails With {.EmailAddressGroup = DirectCast(curEmailPoolEntity, EmailAddressGroup)}
            curAddressGroupDetails.ShowDialog()
            curAddressGroupDetails.Dispose()
        End If
    End Sub

    Private Sub dgvEmailAddress_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvEmailAddress.ItemDeletionRequest
        RemoveEmailAddress()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' The whole selection is replaced: addresses are added before groups, either collection may be
    ''' Nothing, and an ID repeated across both makes Dictionary.Add throw.
    ''' </summary>
    Public Sub FillList(emailAddresses As EmailAddressCollection, emailAddressGroups As EmailAddressGroupCollection)
        Me.dgvEmailAddress.ClearRows()
        _emailPoolEntities.Clear()
        If emailAddresses IsNot Nothing Then
            For Each curAddress As EmailAddress In emailAddresses.Values
                Me.dgvEmailAddress.AddRow(curAddress.ID, CreateEmailAddressRow(curAddress))
                _emailPoolEntities.Add(curAddress.ID, curAddress)
            Next
        End If
        If emailAddressGroups IsNot Nothing Then
            For Each curGroup As EmailAddressGroup In emailAddressGroups.Values
                Me.dgvEmailAddress.AddRow(curGroup.ID, CreateEmailAddressGroupRow(curGroup))
                _emailPoolEntities.Add(curGroup.ID, curGroup)
            Next
        End If

        ' Stored column settings are applied in ascending Order so the saved column sequence is
        ' rebuilt.
        Me.dgvEmailAddress.RestoreColumnSettings(My.Settings.EmailAddressSelectionColumnSettings.OrderBy(Function(c) c.Order))

        dgvEmailAddress_SelectionChanged(Me.dgvEmailAddress, EventArgs.Empty)
        Me.dgvEmailAddress.RestoreGridSort()
    End Sub

    Public Sub CloseView()
        SaveGridColumnSettings()
    End Sub

    Private Sub AddEmailAddress()
        Dim poolBrowser As New frmPoolBrowser(frmPoolBrowser.PoolType.EmailAddress)
        poolBrowser.AllowNewItems = _AllowNewItems
        poolBrowser.AllowGroupSelection = Me._AllowGroupSelection
        If poolBrowser.ShowDialog(Me) = DialogResult.OK Then
            ' Clearing first means that afterwards exactly the entities chosen in the browser are
            ' highlighted, whether they were just added or already listed.
            dgvEmailAddress.ClearSelection()
            For Each curSelectedEntity As EmailPoolEntity In poolBrowser.SelectedEmailEntities
                If Not (_emailPoolEntities.ContainsKey(curSelectedEntity.ID)) Then
                    _emailPoolEntities.Add(curSelectedEntity.ID, curSelectedEntity)
                    Dim curRow As DataGridViewRow
                    If TypeOf curSelectedEntity Is EmailAddress Then
                        curRow = CreateEmailAddressRow(DirectCast(curSelectedEntity, EmailAddress))
                    Else
                        curRow = CreateEmailAddressGroupRow(DirectCast(curSelectedEntity, EmailAddressGroup))
                    End If
                    dgvEmailAddress.AddRow(curSelectedEntity.ID, curRow)
                    curRow.Selected = True
                Else
                    ' An entity already in the selection is not duplicated; its row is found by
                    ' scanning for a matching clmID value and highlighted instead.
                    For Each curRow As DataGridViewRow In dgvEmailAddress.Rows
                        If DirectCast(curRow.Cells(clmID.Name).Value, Guid) = curSelectedEntity.ID Then
                            curRow.Selected = True
                        End If
                    Next
                End If
            Next
            ' Newly appended rows sit at the end until the grid's active sort is reapplied.
            dgvEmailAddress.RestoreGridSort()
        End If
    End Sub

    Private Sub RemoveEmailAddress()
        If dgvEmailAddress.SelectedRows.Count > 0 Then
            ' The confirmation shows how many rows are selected and the name of the first one,
            ' e.g. 3 and that row's name.
            Dim curConfirmation As New frmEntryConfirmation(dgvEmailAddress.SelectedRows.Count, dgvEmailAddress.SelectedRows(0).Cells(clmName.Index).Value.ToString)
            If curConfirmation.ShowDialog() = DialogResult.OK Then
                For Each curRow As DataGridViewRow In dgvEmailAddress.SelectedRows
                    Dim curID As Guid = DirectCast(curRow.Cells(clmID.Index).Value, Guid)
                    ' The guard tolerates a row whose ID has no dictionary entry; the grid row is
                    ' removed either way.
                    If _emailPoolEntities.ContainsKey(curID) Then
                        _emailPoolEntities.Remove(curID)
                    End If
                    dgvEmailAddress.RemoveRow(curID)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a detached row whose cells match the grid's columns; clmTypeValue holds the icon's
    ''' SortIndex so the type column can be sorted by a number, and the content column shows the
    ''' address value.
    ''' </summary>
    Private Function CreateEmailAddressRow(address As EmailAddress) As DataGridViewRow
        Dim curRow As New DataGridViewRow
        curRow.CreateCells(Me.dgvEmailAddress)
        Dim curTypeImage As IconContainer = address.GetTypeImage()
        curRow.Cells(clmType.Index).Value = curTypeImage.Icon
        curRow.Cells(clmType.Index).ToolTipText = curTypeImage.ToolTip
        curRow.Cells(clmTypeValue.Index).Value = curTypeImage.SortIndex
        curRow.Cells(clmID.Index).Value = address.ID
        curRow.Cells(clmName.Index).Value = address.Name
        curRow.Cells(clmContent.Index).Value = address.Value.ToString
        curRow.Cells(clmDescription.Index).Value = address.Description.ToSingleLine
        Return curRow
    End Function

    ''' <summary>
    ''' Uses the same layout as an address row, except that the content column lists the group's
    ''' member names.
    ''' </summary>
    Private Function CreateEmailAddressGroupRow(addressGroup As EmailAddressGroup) As DataGridViewRow
        Dim curRow As New DataGridViewRow
        curRow.CreateCells(Me.dgvEmailAddress)
        Dim curTypeImage As IconContainer = addressGroup.GetTypeImage()
        curRow.Cells(clmType.Index).Value = curTypeImage.Icon
        curRow.Cells(clmType.Index).ToolTipText = curTypeImage.ToolTip
        curRow.Cells(clmTypeValue.Index).Value = curTypeImage.SortIndex
        curRow.Cells(clmID.Index).Value = addressGroup.ID
        curRow.Cells(clmName.Index).Value = addressGroup.Name
        curRow.Cells(clmDescription.Index).Value = addressGroup.Description.ToSingleLine
        curRow.Cells(clmContent.Index).Value = addressGroup.GetContentNames
        Return curRow
    End Function
#End Region

#Region " Grid Settings "
    ''' <summary>
    ''' Copies the current column layout into the settings object; a failed save is logged rather
    ''' than thrown, so closing the view still proceeds.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvEmailAddress.TransferColumnSettings(My.Settings.EmailAddressSelectionColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "7AF1")
        End Try
    End Sub
#End Region
End Class
