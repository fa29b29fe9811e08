''' <summary>
''' Hosts a grid of publish endpoints and lets the user add, edit and remove them through one modal
''' dialog per endpoint type. Initialize fills the grid with clones of a collection's endpoints,
''' keyed by ID, and restores the saved column layout and sort. The Endpoints property reads the
''' current endpoint objects back out of the clmEndpoint cells. Each add or edit path shows a dialog
''' and, on OK, writes the result through EditEndpointRow, which picks cell values by concrete type,
''' and then reapplies the sort. RemarkGroupType decides which add menu items are visible, MaxCount
''' gates the add command, and CloseView saves the column layout.
''' </summary>
Public Class EndpointList

#Region "Member Variables"

    ''' <summary>
    ''' Nothing means no limit. The value only changes whether tmiAddEndpoint is enabled, which
    ''' dgvEndpoints_SelectionChanged recomputes.
    ''' </summary>
    Private _MaxCount As Integer? = Nothing
    ''' <summary>
    ''' Assigning the field directly does not update the menu items. Only the RemarkGroupType setter
    ''' recomputes their visibility.
    ''' </summary>
    Private _remarkGroupType As Core.RemarkGroupType = Core.RemarkGroupType.Default

#End Region

#Region "Properties"

    Public ReadOnly Property Count As Integer
        Get
            Return dgvEndpoints.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Setting a new limit does not re-evaluate the Add command right away. It takes effect the
    ''' next time dgvEndpoints_SelectionChanged runs.
    ''' </summary>
    Public Property MaxCount As Integer?
        Get
            Return _MaxCount
        End Get
        Set(value As Integer?)
            _MaxCount = value
        End Set
    End Property

    Public ReadOnly Property Endpoints As List(Of Core.Endpoints.PublishEndpoint)
        Get
            ' A new list is built on every read, in the grid's current row order, so that order
            ' follows the active sort. The list holds the endpoint objects stored in the cells,
            ' not copies.
            Dim l As New List(Of Core.Endpoints.PublishEndpoint)

            For Each r As DataGridViewRow In dgvEndpoints.Rows
                ' Every row added by this class has its endpoint stored in this column by
                ' EditEndpointRow. The cast relies on that.
                Dim endpoint As Core.Endpoints.PublishEndpoint = CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.PublishEndpoint)
                l.Add(endpoint)
            Next

            Return l
        End Get
    End Property

    ''' <summary>
    ''' Browsable exposes the property in the designer. Its setter keeps the add menu items in step
    ''' with the group type.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Property RemarkGroupType As Core.RemarkGroupType
        Get
            Return _remarkGroupType
        End Get
        Set(value As Core.RemarkGroupType)
            _remarkGroupType = value

            UpdateToolStripMenuItemsVisibility()
        End Set
    End Property
    ''' <summary>
    ''' Forwarded only to the Firebase and MongoDB Atlas dialogs, both when adding and when editing.
    ''' </summary>
    Public Property RemarkGroupId As Guid
    ''' <summary>
    ''' Forwarded unchanged to every endpoint dialog this class opens.
    ''' </summary>
    Public Property HasRemarkGroupActiveCertificate As Boolean = False

#End Region

#Region "Methods"

    Public Sub Initialize(endPointList As Core.EndpointCollection)
        For Each endpoint As Core.Endpoints.PublishEndpoint In endPointList.Values
            ' The grid works on clones, so edits made through the dialogs do not touch the
            ' caller's collection. The caller picks up the changes later through the Endpoints
            ' property.
            Dim c As Core.Endpoints.PublishEndpoint = endpoint.Clone()
            Dim row As DataGridViewRow = CreateEndpointRow(c)
            ' Each row is registered under the endpoint's ID. RemoveEndpoints later uses that ID
            ' to remove the row.
            dgvEndpoints.AddRow(c.ID, row)
        Next


        ' Saved column settings are applied in ascending Order, so the columns come back in their
        ' stored arrangement.
        dgvEndpoints.RestoreColumnSettings(My.Settings.EndpointColumnSettings.OrderBy(Function(c) c.Order))
        ' Called by hand so the Add, Edit and Remove commands get their enabled state for the rows
        ' just loaded and the current MaxCount.
        dgvEndpoints_SelectionChanged(dgvEndpoints, EventArgs.Empty)
        ' The sort is restored after all rows exist, so the loaded rows are placed by the saved
        ' sort.
        dgvEndpoints.RestoreGridSort()
    End Sub

    Public Sub CloseView()
        ' Column layout is only written to settings here, so the host must call this for layout
        ' changes to be kept.
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' With any group type other than Default, all three items are hidden whatever the feature
    ''' flags say. With Default, Azure is shown and Firebase and MongoDB Atlas also need their
    ''' feature flag. The File, FTP and WebDAV items are not touched here.
    ''' </summary>
    Private Sub UpdateToolStripMenuItemsVisibility()
        Me.tsmAddFirebaseRealtimeDatabaseEndpoint.Visible = Core.ApplicationSettings.FeatureFirebaseRealtimeDatabaseEnabled AndAlso RemarkGroupType = Core.RemarkGroupType.[Default]
        Me.tsmAddAzureBlobStorageEndpoint.Visible = RemarkGroupType = Core.RemarkGroupType.[Default]
        Me.tsmAddMongoDbAtlasEndpoint.Visible = Core.ApplicationSettings.FeatureMongoDbAtlasEnabled AndAlso RemarkGroupType = Core.RemarkGroupType.[Default]
    End Sub

    Private Function CreateEndpointRow(endpoint As Core.Endpoints.PublishEndpoint) As DataGridViewRow
        Dim row As New DataGridViewRow
        ' CreateCells gives the row one cell per grid column. This must happen before
        ' EditEndpointRow so the clm*.Index lookups find cells.
        row.CreateCells(dgvEndpoints)

        EditEndpointRow(row, endpoint)

        Return row
    End Function

    ''' <summary>
    ''' Serves both new rows and rows being updated after an edit. It stores the endpoint object
    ''' itself, the output format caption, the type icon with its tooltip, a numeric sort key for
    ''' the type, and a content text. The content is the Path for file endpoints, Target for FTP,
    ''' WebDAV and Firebase, RemarksFileUrl for Azure, and Content() for MongoDB Atlas.
    ''' </summary>
    Private Sub EditEndpointRow(row As DataGridViewRow, endpoint As Core.Endpoints.PublishEndpoint)
        row.Cells(clmEndpoint.Index).Value = endpoint
        row.Cells(clmOutputFormat.Index).Value = endpoint.OutputFormat.GetCaption()

        ' Select Case True tests each TypeOf case in order and takes the first match. A derived
        ' type placed after its base type would be handled by the base type's case.
        Select Case True
            Case TypeOf endpoint Is Core.Endpoints.FileEndpoint
                With CType(endpoint, Core.Endpoints.FileEndpoint)
                    Dim iconContainer As IconContainer = .GetTypeImage()
                    row.Cells(clmEndpointTypeImage.Index).Value = iconContainer.Icon
                    row.Cells(clmEndpointTypeImage.Index).ToolTipText = iconContainer.ToolTip
                    ' The sort index goes in its own column next to the image, so ordering by type
                    ' can use a number instead of the icon.
                    row.Cells(clmEndpointTypeImageValue.Index).Value = iconContainer.SortIndex

                    row.Cells(clmEndpointContent.Index).Value = .Path
                End With
            Case TypeOf endpoint Is Core.Endpoints.FtpEndpoint
                With CType(endpoint, Core.Endpoints.FtpEndpoint)
                    Dim iconContainer As IconContainer = .GetTypeImage()
                    row.Cells(clmEndpointTypeImage.Index).Value = iconContainer.Icon
                    row.Cells(clmEndpointTypeImage.Index).ToolTipText = iconContainer.ToolTip
                    row.Cells(clmEndpointTypeImageValue.Index).Value = iconContainer.SortIndex

                    row.Cells(clmEndpointContent.Index).Value = .Target.ToString()
                End With
            Case TypeOf endpoint Is Core.Endpoints.WebDavEndpoint
                With CType(endpoint, Core.Endpoints.WebDavEndpoint)
                    Dim iconContainer As IconContainer = .GetTypeImage()
                    row.Cells(clmEndpointTypeImage.Index).Value = iconContainer.Icon
                    row.Cells(clmEndpointTypeImage.Index).ToolTipText = iconContainer.ToolTip
                    row.Cells(clmEndpointTypeImageValue.Index).Value = iconContainer.SortIndex

                    row.Cells(clmEndpointContent.Index).Value = .Target.ToString()
                End With
            Case TypeOf endpoint Is Core.FirebaseRealtimeDatabaseEndpoint
                With CType(endpoint, Core.FirebaseRealtimeDatabaseEndpoint)
                    Dim iconContainer As IconContainer = .GetTypeImage()
                    row.Cells(clmEndpointTypeImage.Index).Value = iconContainer.Icon
                    row.Cells(clmEndpointTypeImage.Index).ToolTipText = iconContainer.ToolTip
                    row.Cells(clmEndpointTypeImageValue.Index).Value = iconContainer.SortIndex

                    row.Cells(clmEndpointContent.Index).Value = .Target.ToString()
                End With
            Case TypeOf endpoint Is Core.Endpoints.AzureBlobStorageEndpoint
                With CType(endpoint, Core.Endpoints.AzureBlobStorageEndpoint)
                    Dim iconContainer As IconContainer = .GetTypeImage()
                    row.Cells(clmEndpointTypeImage.Index).Value = iconContainer.Icon
                    row.Cells(clmEndpointTypeImage.Index).ToolTipText = iconContainer.ToolTip
                    row.Cells(clmEndpointTypeImageValue.Index).Value = iconContainer.SortIndex

                    row.Cells(clmEndpointContent.Index).Value = .RemarksFileUrl.ToString()
                End With
            Case TypeOf endpoint Is Core.Endpoints.MongoDbAtlasEndpoint
                With CType(endpoint, Core.Endpoints.MongoDbAtlasEndpoint)
                    Dim iconContainer As IconContainer = .GetTypeImage()
                    row.Cells(clmEndpointTypeImage.Index).Value = iconContainer.Icon
                    row.Cells(clmEndpointTypeImage.Index).ToolTipText = iconContainer.ToolTip
                    row.Cells(clmEndpointTypeImageValue.Index).Value = iconContainer.SortIndex

                    row.Cells(clmEndpointContent.Index).Value = .Content()
                End With
            ' An endpoint type without a case here cannot be shown, and adding or editing one
            ' throws.
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    Private Sub RemoveEndpoints()
        ' With nothing selected, no confirmation dialog is shown.
        If dgvEndpoints.SelectedRows.Count = 0 Then
            Return
        End If

        ' The dialog is told how many rows are selected. Any result other than OK cancels the
        ' whole removal, and the dialog is disposed before any row is removed.
        Using frm As New frmEntryConfirmation(dgvEndpoints.SelectedRows.Count)
            If frm.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return
            End If
        End Using

        For Each r As DataGridViewRow In dgvEndpoints.SelectedRows
            Dim endpoint As Core.Endpoints.PublishEndpoint = CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.PublishEndpoint)
            ' Rows are removed by the endpoint ID they were registered under in AddRow.
            dgvEndpoints.RemoveRow(endpoint.ID)
        Next
    End Sub

    Private Sub EditEndpoint()
        ' Besides the menu item, which is enabled only for exactly one selected row, this is also
        ' reached through ItemSelectionRequest. It acts only on the first selected row.
        If dgvEndpoints.SelectedRows.Count = 0 Then
            Return
        End If

        Dim r As DataGridViewRow = dgvEndpoints.SelectedRows(0)
        ' Held as Object so the Select Case below can test the concrete type.
        Dim endpoint As Object = r.Cells(clmEndpoint.Index).Value

        Select Case True
            Case TypeOf endpoint Is Core.Endpoints.FileEndpoint
                With CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.FileEndpoint)
                    ' The dialog receives the stored endpoint. On OK, whatever frm.FileEndpoint
                    ' returns is written back into the same row by EditEndpointRow.
                    Using frm As New frmFileEndpoint(RemarkGroupType, CType(endpoint, Core.Endpoints.FileEndpoint) _
                                                 , HasRemarkGroupActiveCertificate)
                        frm.ShowDialog()
                        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            EditEndpointRow(r, frm.FileEndpoint)
                            ' The content or type columns may have changed, so the sort is
                            ' reapplied to move the row into place.
                            dgvEndpoints.RestoreGridSort()
                        End If
                    End Using
                End With
            Case TypeOf endpoint Is Core.Endpoints.FtpEndpoint
                With CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.FtpEndpoint)
                    Using frm As New frmFtpEndpoint(RemarkGroupType, CType(endpoint, Core.Endpoints.FtpEndpoint) _
                                                 , HasRemarkGroupActiveCertificate)
                        frm.ShowDialog()
                        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            EditEndpointRow(r, frm.FtpEndpoint)
                            dgvEndpoints.RestoreGridSort()
                        End If
                    End Using
                End With
            Case TypeOf endpoint Is Core.Endpoints.WebDavEndpoint
                With CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.WebDavEndpoint)
                    Using frm As New frmWebDavEndpoint(RemarkGroupType, CType(endpoint, Core.Endpoints.WebDavEndpoint) _
                                                    , HasRemarkGroupActiveCertificate)
                        frm.ShowDialog()
                        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            EditEndpointRow(r, frm.WebDavEndpoint)
                            dgvEndpoints.RestoreGridSort()
                        End If
                    End Using
                End With
            Case TypeOf endpoint Is Core.FirebaseRealtimeDatabaseEndpoint
                With CType(r.Cells(clmEndpoint.Index).Value, Core.FirebaseRealtimeDatabaseEndpoint)
                    ' Firebase dialogs also receive RemarkGroupId, as on the add path.
                    Using frm As New frmFirebaseRealtimeDatabaseEndpoint(RemarkGroupType, RemarkGroupId, CType(endpoint, Core.FirebaseRealtimeDatabaseEndpoint) _
                                                                       , HasRemarkGroupActiveCertificate)
                        frm.ShowDialog()
                        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            EditEndpointRow(r, frm.FirebaseRealtimeDatabaseEndpoint)
                            dgvEndpoints.RestoreGridSort()
                        End If
                    End Using
                End With
            Case TypeOf endpoint Is Core.Endpoints.AzureBlobStorageEndpoint
                With CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.AzureBlobStorageEndpoint)
                    Using frm As New frmAzureBlobStorageEndpoint(RemarkGroupType, CType(endpoint, Core.Endpoints.AzureBlobStorageEndpoint) _
                                                    , HasRemarkGroupActiveCertificate)
                        frm.ShowDialog()
                        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            EditEndpointRow(r, frm.AzureBlobStorageEndpoint)
                            dgvEndpoints.RestoreGridSort()
                        End If
                    End Using
                End With
            Case TypeOf endpoint Is Core.Endpoints.MongoDbAtlasEndpoint
                With CType(r.Cells(clmEndpoint.Index).Value, Core.Endpoints.MongoDbAtlasEndpoint)
                    ' The MongoDB Atlas dialog gets a new list of every MongoDB Atlas endpoint now
                    ' in the grid, including the one being edited, taken from the Endpoints
                    ' property.
                    Using frm As New frmMongoDbAtlasEndpoint(RemarkGroupType, RemarkGroupId, CType(endpoint, Core.Endpoints.MongoDbAtlasEndpoint) _
                                                    , HasRemarkGroupActiveCertificate _
                                                    , New List(Of Core.Endpoints.MongoDbAtlasEndpoint)(Endpoints.OfType(Of Core.Endpoints.MongoDbAtlasEndpoint)()))
                        frm.ShowDialog()
                        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            EditEndpointRow(r, frm.MongoDbAtlasEndpoint)
                            dgvEndpoints.RestoreGridSort()
                        End If
                    End Using
                End With
            Case Else
                Throw New System.NotImplementedException
        End Select
    End Sub

    Private Sub SaveGridColumnSettings()
        ' Copies the grid's current column state into the settings collection before saving.
        dgvEndpoints.TransferColumnSettings(My.Settings.EndpointColumnSettings)
        Try
            ' A save failure is logged with its code and not rethrown, so closing the view goes on
            ' without the layout being saved.
            My.Settings.Save()
        Catch ex As System.Exception
            Core.Logger.Instance.Log(ex, "E47D")
        End Try
    End Sub

#End Region

#Region "EventHandler"

    Private Sub dgvEndpoints_SelectionChanged(sender As Object, e As EventArgs) Handles dgvEndpoints.SelectionChanged
        ' Add stays enabled when there is no limit or the row count is below it. For example,
        ' MaxCount 2 with 2 rows disables Add, and MaxCount 0 disables it even with no rows. Edit
        ' needs exactly one selected row, and Remove needs at least one.
        Me.tmiAddEndpoint.Enabled = Not MaxCount.HasValue OrElse dgvEndpoints.Rows.Count < MaxCount.Value
        Me.tmiEditEndpoint.Enabled = dgvEndpoints.SelectedRows.Count = 1
        Me.tmiRemoveEndpoint.Enabled = dgvEndpoints.SelectedRows.Count > 0
    End Sub

    Private Sub tsmAddFileEndpoint_Click(sender As Object, e As EventArgs) Handles tsmAddFileEndpoint.Click
        Using frm As New frmFileEndpoint(RemarkGroupType, HasRemarkGroupActiveCertificate)
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' The selection is cleared first so that only the new row ends up selected.
                dgvEndpoints.ClearSelection()
                Dim row As DataGridViewRow = CreateEndpointRow(frm.FileEndpoint)
                ' The row is registered under the new endpoint's ID, matching the key used by
                ' Initialize and RemoveEndpoints.
                dgvEndpoints.AddRow(frm.FileEndpoint.ID, row)
                row.Selected = True
                ' The sort is reapplied after the row is selected, so the new row moves to its
                ' sorted position and stays selected.
                dgvEndpoints.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub tsmAddFtpEndpoint_Click(sender As Object, e As EventArgs) Handles tsmAddFtpEndpoint.Click
        Using frm As New frmFtpEndpoint(RemarkGroupType, HasRemarkGroupActiveCertificate)
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                dgvEndpoints.ClearSelection()
                Dim row As DataGridViewRow = CreateEndpointRow(frm.FtpEndpoint)
                dgvEndpoints.AddRow(frm.FtpEndpoint.ID, row)
                row.Selected = True
                dgvEndpoints.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub tsmAddWebDavEndpoint_Click(sender As Object, e As EventArgs) Handles tsmAddWebDavEndpoint.Click
        Using frm As New frmWebDavEndpoint(RemarkGroupType, HasRemarkGroupActiveCertificate)
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                dgvEndpoints.ClearSelection()
                Dim row As DataGridViewRow = CreateEndpointRow(frm.WebDavEndpoint)
                dgvEndpoints.AddRow(frm.WebDavEndpoint.ID, row)
                row.Selected = True
                dgvEndpoints.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub tsmAddFirebaseRealtimeDatabaseEndpoint_Click(sender As Object, e As EventArgs) Handles tsmAddFirebaseRealtimeDatabaseEndpoint.Click
        ' Nothing as the endpoint argument opens the dialog for a new endpoint, as opposed to the
        ' edit call in EditEndpoint.
        Using frm As New frmFirebaseRealtimeDatabaseEndpoint(RemarkGroupType, RemarkGroupId, Nothing, HasRemarkGroupActiveCertificate)
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                dgvEndpoints.ClearSelection()
                Dim row As DataGridViewRow = CreateEndpointRow(frm.FirebaseRealtimeDatabaseEndpoint)
                dgvEndpoints.AddRow(frm.FirebaseRealtimeDatabaseEndpoint.ID, row)
                row.Selected = True
                dgvEndpoints.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub tsmAddAzureBlobStorageEndpoint_Click(sender As Object, e As EventArgs) Handles tsmAddAzureBlobStorageEndpoint.Click
        ' The middle argument is the existing endpoint. Passing Nothing opens the dialog for a new
        ' Azure Blob Storage endpoint.
        Using frm As New frmAzureBlobStorageEndpoint(RemarkGroupType, Nothing, HasRemarkGroupActiveCertificate)
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                dgvEndpoints.ClearSelection()
                Dim row As DataGridViewRow = CreateEndpointRow(frm.AzureBlobStorageEndpoint)
                dgvEndpoints.AddRow(frm.AzureBlobStorageEndpoint.ID, row)
                row.Selected = True
                dgvEndpoints.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub tsmAddMongoDbAtlasEndpoint_Click(sender As Object, e As EventArgs) Handles tsmAddMongoDbAtlasEndpoint.Click
        ' A new endpoint gets the list of MongoDB Atlas endpoints already in the grid, the same
        ' kind of list the edit path builds.
        Using frm As New frmMongoDbAtlasEndpoint(RemarkGroupType, RemarkGroupId, Nothing, HasRemarkGroupActiveCertificate, New List(Of Core.Endpoints.MongoDbAtlasEndpoint)(Endpoints.OfType(Of Core.Endpoints.MongoDbAtlasEndpoint)()))
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                dgvEndpoints.ClearSelection()
                Dim row As DataGridViewRow = CreateEndpointRow(frm.MongoDbAtlasEndpoint)
                dgvEndpoints.AddRow(frm.MongoDbAtlasEndpoint.ID, row)
                row.Selected = True
                dgvEndpoints.RestoreGridSort()
            End If
        End Using
    End Sub

    Private Sub tmiEditEndpoint_Click(sender As Object, e As EventArgs) Handles tmiEditEndpoint.Click
        EditEndpoint()
    End Sub

    Private Sub tmiRemoveEndpoint_Click(sender As Object, e As EventArgs) Handles tmiRemoveEndpoint.Click
        RemoveEndpoints()
    End Sub

    Private Sub dgvEndpoints_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvEndpoints.ItemSelectionRequest
        ' A selection request from the grid, such as activating a row, opens the editor for the
        ' first selected row.
        EditEndpoint()
    End Sub

    Private Sub dgvEndpoints_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvEndpoints.ItemDeletionRequest
        ' A deletion request from the grid goes through the same confirmation and removal as the
        ' menu item.
        RemoveEndpoints()
    End Sub

#End Region

End Class
