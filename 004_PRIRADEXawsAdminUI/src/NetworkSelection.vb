' A user control that lists network addresses and address groups in a grid, and keeps a dictionary
' of the same entities keyed by ID in step with the grid rows. FillNetworkList loads both
' collections and then restores the saved column layout and sort order. The toolstrip and grid
' requests add entities through a pool browser dialog, remove selected rows after confirmation, or
' open a details dialog for a row. Because the grid and the dictionary share the same Guid keys,
' each addition and each removal updates both. CloseView saves the column layout back to the
' application settings.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils

<System.ComponentModel.DefaultEvent(NameOf(NetworkSelection.AddingItem))>
Public Class NetworkSelection

    Public Event AddingItem(ByVal sender As Object, ByVal args As EventArgs)

#Region "Fields"
    ''' <summary>
    ''' Mirrors the grid rows by ID, and the row-selection handler looks entities up here by the row
    ''' identifier.
    ''' </summary>
    Private _NetworkPoolEntities As New Dictionary(Of Guid, NetworkPoolEntity)
#End Region

    Public ReadOnly Property NetworkPoolEntities() As Dictionary(Of Guid, NetworkPoolEntity)
        Get
            Return _NetworkPoolEntities
        End Get
    End Property


    ''' <summary>
    ''' Passed to the pool browser when adding items, together with AllowNewItems.
    ''' </summary>
    Public Property AllowGroupSelection() As Boolean = True

    Public Property AllowNewItems() As Boolean = False

    <System.ComponentModel.Browsable(True)>
    Public Property ShowMenu() As Boolean
        Get
            Return tspActions.Visible
        End Get
        Set(ByVal value As Boolean)
            tspActions.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' These IDs are copied into the pool browser's skip list on each add; this control does not
    ''' filter its own rows by them.
    ''' </summary>
    Private _ItemsToSkip As New HashSet(Of Guid)
    Public ReadOnly Property ItemsToSkip() As HashSet(Of Guid)
        Get
            Return _ItemsToSkip
        End Get
    End Property

    Public Sub New()

        InitializeComponent()
    End Sub

#Region "Control Events"
#Region "Toolstrip Click"
    Private Sub tmiApplicationAddItem_Click(sender As Object, e As EventArgs) Handles tmiApplicationAddItem.Click
        AddItem()
    End Sub

    Private Sub tmiApplicationRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiApplicationRemoveItem.Click
        RemoveAddress()
    End Sub
#End Region

    Private Sub dgvAddress_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAddress.SelectionChanged
        ' Keeps the remove command enabled only while at least one row is selected.
        tmiApplicationRemoveItem.Enabled = dgvAddress.SelectedRows.Count > 0
    End Sub

    Private Sub dgvAddress_ItemSelectionRequest(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvAddress.ItemSelectionRequest
        ' The dictionary indexer throws if the row's ID is missing, so this relies on fill and add
        ' keeping both stores in step.
        Dim Entity As NetworkPoolEntity = NetworkPoolEntities(dgvAddress.GetRowIdentifier(e.Row))
        ' Entities that are neither an Address nor an AddressGroup open no dialog.
        If TypeOf Entity Is Address Then
            With New frmAddressDetails() With {
                .Address = DirectCast(Entity, Address)
            }
                .ShowDialog()
                .Dispose()
            End With
        ElseIf TypeOf Entity Is AddressGroup Then
            With New frmAddressGroupDetails() With {
                .AddressGroup = DirectCast(Entity, AddressGroup)
            }
                .ShowDialog()
                .Dispose()
            End With

        End If
    End Sub

    Private Sub dgvAddress_ItemDeletionRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAddress.ItemDeletionRequest
        RemoveAddress()
    End Sub
#End Region

#Region "Sub Procedures"

    Public Sub FillNetworkList(ByVal addresses As AddressCollection, ByVal addressGroups As AddressGroupCollection)

        dgvAddress.ClearRows()
        ' Both stores are cleared first; otherwise Dictionary.Add would throw on the duplicate
        ' keys a refill brings.
        _NetworkPoolEntities.Clear()

        If addresses IsNot Nothing Then
            ' The collection must convert to a Guid-keyed Dictionary of Address for this cast to
            ' succeed.
            For Each Address In CType(addresses, Dictionary(Of System.Guid, Address)).Values
                dgvAddress.AddRow(Address.ID, CreateAddressRow(Address))
                NetworkPoolEntities.Add(Address.ID, Address)
            Next
        End If

        If addressGroups IsNot Nothing Then
            For Each AddressGroup In CType(addressGroups, Dictionary(Of System.Guid, AddressGroup)).Values
                dgvAddress.AddRow(AddressGroup.ID, CreateAddressGroupRow(AddressGroup))
                ' An address and a group that share an ID would make this Add throw.
                NetworkPoolEntities.Add(AddressGroup.ID, AddressGroup)
            Next
        End If


        ' Saved column settings are applied in ascending Order so that display positions are
        ' rebuilt in sequence.
        dgvAddress.RestoreColumnSettings(My.Settings.NetworkSelectionColumnSettings.OrderBy(Function(c) c.Order))

        ' Called directly so the remove command's enabled state matches the refilled grid.
        dgvAddress_SelectionChanged(dgvAddress, EventArgs.Empty)

        dgvAddress.RestoreGridSort()

    End Sub

    Public Sub CloseView()

        SaveGridColumnSettings()

    End Sub

    Private Sub AddItem()
        ' Handlers run before the dialog is built, so any changes they make to ItemsToSkip or the
        ' Allow flags take effect in this browse.
        RaiseEvent AddingItem(Me, EventArgs.Empty)

        With New frmPoolBrowser(frmPoolBrowser.PoolType.Network) With {
            .AllowNewItems = AllowNewItems,
            .AllowGroupSelection = AllowGroupSelection
        }
            .ItemsToSkip.AddRange(ItemsToSkip)
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                Dim NewRow As DataGridViewRow

                ' Cleared first so that, afterwards, exactly the entities picked in the dialog are
                ' selected, whether new or already listed.
                dgvAddress.ClearSelection()
                For Each Entity In .SelectedNetworkEntities

                    If Not NetworkPoolEntities.ContainsKey(Entity.ID) Then

                        NetworkPoolEntities.Add(Entity.ID, Entity)

                        ' Anything that is not an Address is cast to AddressGroup, and DirectCast
                        ' throws for any other type.
                        If TypeOf Entity Is Address Then
                            NewRow = CreateAddressRow(DirectCast(Entity, Address))
                        Else
                            NewRow = CreateAddressGroupRow(DirectCast(Entity, AddressGroup))
                        End If

                        dgvAddress.AddRow(Entity.ID, NewRow)

                        NewRow.Selected = True
                    Else

                        ' An entity that is already listed is found by scanning each row's ID cell
                        ' and is selected instead of being added again.
                        For Each Row As DataGridViewRow In dgvAddress.Rows
                            If CType(Row.Cells(clmID.Name).Value, Guid) = Entity.ID Then
                                Row.Selected = True
                            End If
                        Next
                    End If
                Next

                ' New rows are appended at the end, so the saved sort is reapplied to place them.
                dgvAddress.RestoreGridSort()
            End If
            .Dispose()
        End With
    End Sub

    Private Sub RemoveAddress()

        If dgvAddress.SelectedRows.Count > 0 Then
            ' The confirmation shows the number of selected rows and the name of the first one.
            Dim ConfirmDialog As New frmEntryConfirmation(dgvAddress.SelectedRows.Count,
                                                          dgvAddress.SelectedRows(0).Cells(clmName.Index).Value.ToString,
                                                          Nothing)
            If ConfirmDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each Row As DataGridViewRow In dgvAddress.SelectedRows
                    Dim ID As Guid = CType(Row.Cells(clmID.Index).Value, Guid)
                    If NetworkPoolEntities.ContainsKey(ID) Then
                        NetworkPoolEntities.Remove(ID)
                    End If
                    ' The grid row is removed even when its ID was not in the dictionary.
                    dgvAddress.RemoveRow(ID)
                Next
            End If
            ConfirmDialog.Dispose()
        End If
    End Sub
#End Region

#Region "Helper Procedures"
    ''' <summary>
    ''' Builds an unbound row that matches the grid's columns; clmTypeValue holds the image's sort
    ''' index, so rows can be ordered by type.
    ''' </summary>
    Private Function CreateAddressRow(ByVal address As Address) As DataGridViewRow
        Dim Row As New DataGridViewRow
        Row.CreateCells(dgvAddress)
        With address.GetTypeImage       'Image used to represent the address
            Row.Cells(clmType.Index).Value = .Icon
            Row.Cells(clmType.Index).ToolTipText = .ToolTip
            Row.Cells(clmTypeValue.Index).Value = .SortIndex
        End With
        Row.Cells(clmID.Index).Value = address.ID
        Row.Cells(clmName.Index).Value = address.Name
        ' For an address the content column shows its value as text, while for a group it shows
        ' the names of its contents.
        Row.Cells(clmContent.Index).Value = address.Value.ToString
        Row.Cells(clmDescription.Index).Value = address.Description.ToSingleLine

        Return Row
    End Function

    Private Function CreateAddressGroupRow(ByVal addressGroup As AddressGroup) As DataGridViewRow
        Dim Row As New DataGridViewRow
        Row.CreateCells(dgvAddress)
        With addressGroup.GetTypeImage       'Image used to represent the address group
            Row.Cells(clmType.Index).Value = .Icon
            Row.Cells(clmType.Index).ToolTipText = .ToolTip
            Row.Cells(clmTypeValue.Index).Value = .SortIndex
        End With
        Row.Cells(clmID.Index).Value = addressGroup.ID
        Row.Cells(clmName.Index).Value = addressGroup.Name
        Row.Cells(clmDescription.Index).Value = addressGroup.Description.ToSingleLine
        Row.Cells(clmContent.Index).Value = addressGroup.GetContentNames

        Return Row
    End Function

    Private Sub SaveGridColumnSettings()
        ' Copies the current column layout into the settings object before saving.
        dgvAddress.TransferColumnSettings(My.Settings.NetworkSelectionColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and swallowed, so closing the view still completes.
            Core.Logger.Instance.Log(ex, "8978")
        End Try
    End Sub

#End Region


End Class
