Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Manages application selector
''' </summary>
Public Class ApplicationSelection

#Region "Public Events"
    'Raised when applications are changed
    Public Event ApplicationsChanged(ByVal sender As Object, ByVal e As EventArgs)
#End Region 'Public Events

#Region "Private Fields"
    ''' <summary>
    ''' Keyed by entity ID, the same key the grid uses for its rows. It must hold exactly the listed
    ''' rows, adding and removing in step with the grid.
    ''' </summary>
    Private _applicationPoolEntities As New Dictionary(Of Guid, ApplicationPoolEntity)
#End Region 'Private Fields

#Region "Public Properties"
    ''' <summary>
    ''' Gets  collection of application pool entities
    ''' </summary>
    Public ReadOnly Property ApplicationPoolEntities() As Dictionary(Of Guid, ApplicationPoolEntity)
        Get
            ' Returns the live dictionary. Changes made through it do not update the grid and do
            ' not raise ApplicationsChanged.
            Return _applicationPoolEntities
        End Get
    End Property

    ''' <summary>
    ''' Gets the flag indicating if collection contains applications
    ''' </summary>
    Public ReadOnly Property ContainsApplications() As Boolean
        Get
            Return _applicationPoolEntities.Values.Any(Function(e) TypeOf e Is Application)
        End Get
    End Property

    ''' <summary>
    ''' Gets the flag indicating if collection contains applications groups
    ''' </summary>
    Public ReadOnly Property ContainsApplicationGroups() As Boolean
        Get
            Return _applicationPoolEntities.Values.Any(Function(e) TypeOf e Is ApplicationGroup)
        End Get
    End Property

    ''' <summary>
    ''' Gets the flag indicating if collection contains non empty applications groups
    ''' </summary>
    Public ReadOnly Property ContainsNonEmptyApplicationGroups() As Boolean
        Get
            ' A group counts only when it holds at least one application.
            Return _applicationPoolEntities.Values.Any(Function(e) TypeOf e Is ApplicationGroup AndAlso DirectCast(e, ApplicationGroup).Applications.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the flag indicating if groups can be selected
    ''' </summary>
    Public Property AllowGroupSelection() As Boolean = True

    ''' <summary>
    ''' Gets or sets the flag indicating if new items can be added to the list
    ''' </summary>
    Public Property AllowNewItems() As Boolean = False

    Private _showMenu As Boolean = False

    ''' <summary>
    ''' Gets or sets the menu visibility
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property ShowMenu() As Boolean
        Get
            Return _showMenu
        End Get
        Set(ByVal value As Boolean)
            _showMenu = value
            If value <> tspActions.Visible Then tspActions.Visible = value
        End Set
    End Property
#End Region 'Public Properties

#Region "Construction and Cleanup"
    ''' <summary>
    ''' Creates new instance of ApplicationSelection control
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region 'Construction and Cleanup

#Region "Event Handlers"
    Private Sub ApplicationSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A child's Visible reads False until the control is shown, so the setter may skip the
        ' assignment before then. Load applies the stored value again.
        tspActions.Visible = _showMenu
    End Sub

    ''' <summary>
    ''' Handles "Add" command
    ''' </summary>
    Private Sub tmiApplicationAddItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiApplicationAddItem.Click
        AddApplication()
    End Sub

    ''' <summary>
    ''' Handles "Remove" command
    ''' </summary>
    Private Sub tmiApplicationRemoveItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiApplicationRemoveItem.Click
        RemoveApplications()
    End Sub

    ''' <summary>
    ''' Handles change of selection
    ''' </summary>
    Private Sub dgvApplication_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvApplication.SelectionChanged
        tmiApplicationRemoveItem.Enabled = dgvApplication.SelectedRows.Count > 0
    End Sub

    ''' <summary>
    ''' Handles selection request
    ''' </summary>
    Private Sub dgvApplication_ItemSelectionRequest(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) Handles dgvApplication.ItemSelectionRequest

        ' The indexer throws if the row's ID has no entry, so every grid row must have a matching
        ' entry in the dictionary.
        Dim item = _applicationPoolEntities(dgvApplication.GetRowIdentifier(e.Row))
        If TypeOf item Is Application Then
            Using frm As New frmApplicationDetails() With {.Application = CType(item, Application)}
                frm.ShowDialog()
            End Using
        ElseIf TypeOf item Is ApplicationGroup Then
            Using frm As New frmApplicationGroupDetails() With {.ApplicationGroup = CType(item, ApplicationGroup)}
                frm.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Handles item deletion
    ''' </summary>
    Private Sub dgvApplication_ItemDeletionRequest(ByVal sender As Object, ByVal e As EventArgs) Handles dgvApplication.ItemDeletionRequest
        RemoveApplications()
    End Sub
#End Region 'Event Handlers

#Region "Implementation"
    ''' <summary>
    ''' Fills application list
    ''' </summary>
    Public Sub FillApplicationList(ByVal applications As ApplicationCollection, ByVal applicationGroups As ApplicationGroupCollection)
        If dgvApplication.RowCount > 0 Then dgvApplication.ClearRows()
        _applicationPoolEntities.Clear()
        If Not applications Is Nothing Then
            For Each Application In applications.Values
                dgvApplication.AddRow(Application.ID, CreateApplicationRow(Application))
                ' Add throws on a repeated ID, including an application and a group that share
                ' one.
                _applicationPoolEntities.Add(Application.ID, Application)
            Next Application
        End If
        If Not applicationGroups Is Nothing Then
            For Each ApplicationGroup In applicationGroups.Values
                dgvApplication.AddRow(ApplicationGroup.ID, CreateApplicationGroupRow(ApplicationGroup))
                _applicationPoolEntities.Add(ApplicationGroup.ID, ApplicationGroup)
            Next ApplicationGroup
        End If

        ' Restored after the rows exist, in saved Order, so the user's column order and widths
        ' come back.
        dgvApplication.RestoreColumnSettings(My.Settings.ApplicationSelectionColumnSettings.OrderBy(Function(c) c.Order))
        ' Called directly because filling the grid may not raise SelectionChanged, so this sets
        ' the Remove button state for the new rows.
        dgvApplication_SelectionChanged(dgvApplication, EventArgs.Empty)
        ' Sorting is applied again because rows were appended in collection order.
        dgvApplication.RestoreGridSort()
    End Sub

    ''' <summary>
    '''  Closes view releasing allocated resources
    ''' </summary>
    Public Sub CloseView()
        ' Only this call saves the column layout, so the owner must call it before the control
        ' goes away.
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Adds applications to the list
    ''' </summary>
    Private Sub AddApplication()
        Dim PoolBrowser As New frmPoolBrowser(frmPoolBrowser.PoolType.Application) With _
                {.AllowNewItems = _AllowNewItems, .AllowGroupSelection = _AllowGroupSelection}

        If PoolBrowser.ShowDialog(Me) = DialogResult.OK Then
            ' Cleared first so that afterwards exactly the entries returned by the browser are
            ' selected, whether new or already listed.
            dgvApplication.ClearSelection()
            For Each ApplicationEntity In PoolBrowser.SelectedApplicationEntities
                Dim row As DataGridViewRow
                ' An entity that is already listed is not added a second time. Its existing row is
                ' selected instead.
                If Not _applicationPoolEntities.ContainsKey(ApplicationEntity.ID) Then
                    _applicationPoolEntities.Add(ApplicationEntity.ID, ApplicationEntity)
                    If TypeOf ApplicationEntity Is Application Then
                        row = CreateApplicationRow(DirectCast(ApplicationEntity, Application))
                    Else
                        row = CreateApplicationGroupRow(DirectCast(ApplicationEntity, ApplicationGroup))
                    End If
                    dgvApplication.AddRow(ApplicationEntity.ID, row)
                    ' Rows added in this pass are selected so the result of the add is
                    ' highlighted.
                    row.Selected = True
                Else
                    For Each row In dgvApplication.Rows
                        ' The ID cell holds a Guid, so rows are matched by value.
                        If CType(row.Cells(clmID.Name).Value, Guid) = ApplicationEntity.ID Then row.Selected = True
                    Next row
                End If
            Next ApplicationEntity
            dgvApplication.RestoreGridSort()
            ' Raised on every OK from the browser, even when every chosen entry was already
            ' listed.
            RaiseApplicationsChangedEvent()
        End If
        PoolBrowser.Dispose()
    End Sub

    ''' <summary>
    ''' Removes applications from the list
    ''' </summary>
    Private Sub RemoveApplications()
        ' The confirmation shows the number of selected rows and the name of the first one. With
        ' no selection, or when the dialog is cancelled, nothing is removed and no event is
        ' raised.
        If dgvApplication.SelectedRows.Count > 0 AndAlso New frmEntryConfirmation(dgvApplication.SelectedRows.Count, _
            dgvApplication.SelectedRows(0).Cells(clmName.Index).Value.ToString).ShowDialog() = DialogResult.OK Then
            For Each r As DataGridViewRow In dgvApplication.SelectedRows
                Dim objID = CType(r.Cells(clmID.Index).Value, Guid)
                If _applicationPoolEntities.ContainsKey(objID) Then _applicationPoolEntities.Remove(objID)
                dgvApplication.RemoveRow(objID)
            Next r
            RaiseApplicationsChangedEvent()
        End If
    End Sub

    ''' <summary>
    ''' Creates an application row
    ''' </summary>
    Private Function CreateApplicationRow(ByVal application As Application) As DataGridViewRow
        Dim row = New DataGridViewRow
        row.CreateCells(dgvApplication)
        Dim newIcon = application.GetTypeImage
        row.Cells(clmType.Index).Value = newIcon.Icon
        row.Cells(clmType.Index).ToolTipText = newIcon.ToolTip
        ' The icon cannot be compared, so its numeric SortIndex is stored in a separate column to
        ' order rows by type.
        row.Cells(clmTypeValue.Index).Value = newIcon.SortIndex
        row.Cells(clmID.Index).Value = application.ID
        row.Cells(clmName.Index).Value = application.Name
        ' Applications list their executables' captions. Groups list the names of their content.
        row.Cells(clmContent.Index).Value = application.Executables.GetCaptions()
        row.Cells(clmDescription.Index).Value = application.Description.ToSingleLine
        Return row
    End Function

    ''' <summary>
    ''' Creates an application group row
    ''' </summary>
    Private Function CreateApplicationGroupRow(ByVal applicationGroup As ApplicationGroup) As DataGridViewRow
        Dim row = New DataGridViewRow
        row.CreateCells(dgvApplication)
        Dim newIcon = applicationGroup.GetTypeImage
        row.Cells(clmType.Index).Value = newIcon.Icon
        row.Cells(clmType.Index).ToolTipText = newIcon.ToolTip
        row.Cells(clmTypeValue.Index).Value = newIcon.SortIndex
        row.Cells(clmID.Index).Value = applicationGroup.ID
        row.Cells(clmName.Index).Value = applicationGroup.Name
        row.Cells(clmDescription.Index).Value = applicationGroup.Description.ToSingleLine
        row.Cells(clmContent.Index).Value = applicationGroup.GetContentNames()
        Return row
    End Function


    ''' <summary>
    ''' Raises ApplicationsChanged event
    ''' </summary>
    Private Sub RaiseApplicationsChangedEvent()
        If Not ApplicationsChangedEvent Is Nothing Then RaiseEvent ApplicationsChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Saves grid column settings
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        dgvApplication.TransferColumnSettings(My.Settings.ApplicationSelectionColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and not rethrown, so closing goes on and the layout is lost.
            Logger.Instance.Log(ex, "4F2C")
        End Try
    End Sub
#End Region 'Implementation

End Class
