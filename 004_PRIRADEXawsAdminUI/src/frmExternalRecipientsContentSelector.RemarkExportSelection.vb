' Tracks, per remark, which export content (message, warning, status update or resolve message),
' text, content id and external recipients were chosen, and shows that state in the remark and
' recipient list views. All of it lives in _selectedRemarkExportContentPerRemark, keyed by remark
' Id. Each UpdateRemarkRow overload fills in missing parts and hands off to the six-argument
' overload, which redraws the row and writes the fragment back into that dictionary. AddRecipient
' and RemoveRecipients read the selected remark from _selectedRemark, change its recipient
' dictionary, then redraw its row, so a remark row must be selected when they run.
#Region "Imports"

Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.Mapper
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.aws.Admin.Core.Export.RemarkExporters
Imports PRIRADEX.aws.Admin.Core.RemarkExt.Parsers
Imports PRIRADEX.Utils.UI.Forms.Components.ComboBox
Imports Drawing = System.Drawing

#End Region

Partial Public Class frmExternalRecipientsContentSelector
    Inherits System.Windows.Forms.Form

#Region "Controls"

#End Region

#Region "Attributes"

#End Region

#Region "Helper structures"

    ''' <summary>
    ''' Holds one remark's export choice. Being a structure, it is copied when read from the
    ''' dictionary, but SelectableRecipients is a reference, so edits through a copy reach the
    ''' stored recipients.
    ''' </summary>
    Private Structure SelectedRemarkFragmentExport

        Public Property ContentId As Guid

        Public Property SelectedRemarkExportContent As RemarkExportContent

        Public Property SelectedText As String

        ''' <summary>
        ''' Keyed by recipient ID; it holds every recipient known for the remark, and only entries
        ''' with IsSelected set count as chosen.
        ''' </summary>
        Public Property SelectableRecipients As Dictionary(Of Guid, SelectableExternalRecipient)

    End Structure

    ''' <summary>
    ''' A structure, so changing IsSelected means replacing the whole dictionary entry, as
    ''' UpdateRecipientSelectionState does.
    ''' </summary>
    Private Structure SelectableExternalRecipient

        Public Property Recipient As IObjectIdentity

        Public Property RecipientType As ExternalRecipientType

        Public Property IsSelected As Boolean

    End Structure

#End Region

#Region "Methods"

#Region "List view update"

    Private Sub UpdateRemarkRow(item As ListViewItem, selectedExportFragment As SelectedRemarkFragmentExport)

        ' Relies on the row's Tag holding a Remark; the stored recipients and content id are
        ' passed on as they are instead of being rebuilt.
        Dim remark As Remark = item.Tag
        UpdateRemarkRow(item, remark, selectedExportFragment.SelectedText, selectedExportFragment.SelectedRemarkExportContent, selectedExportFragment.ContentId, selectedExportFragment.SelectableRecipients)

    End Sub

    Private Sub UpdateRemarkRow(item As ListViewItem, selectedText As String, selectedType As RemarkExportContent)

        ' Reuses the remark stored in the row's Tag.
        UpdateRemarkRow(item, item.Tag, selectedText, selectedType)

    End Sub

    Private Sub UpdateRemarkRow(item As ListViewItem, remark As Remark, selectedText As String, selectedType As RemarkExportContent)

        ' The content id stays Guid.Empty when there is no text or the type is Message,
        ' ResolveMessage or None. For Warning and StatusUpdate it comes from the selected grid
        ' row, so dgvSelection must have a selected row then, or SelectedRows(0) throws.
        Dim selectedContentId As Guid = Guid.Empty
        If selectedText IsNot Nothing Then
            Select Case selectedType
                Case RemarkExportContent.Warning
                    selectedContentId = DirectCast(dgvSelection.SelectedRows(0).Cells(clmObject.Index).Value, Warning).ID
                Case RemarkExportContent.StatusUpdate
                    selectedContentId = DirectCast(dgvSelection.SelectedRows(0).Cells(clmObject.Index).Value, StatusUpdate).ID
            End Select
        End If

        Dim selectableRecipients As New Dictionary(Of Guid, SelectableExternalRecipient)

        ' An existing entry keeps its recipients, including ones added in this form and their
        ' selection flags. Only on first use are the remark's own email and Teams recipients
        ' seeded, all unselected. An ID present in both collections would make Add throw.
        If _selectedRemarkExportContentPerRemark.ContainsKey(remark.Id) Then
            selectableRecipients.AddRange(_selectedRemarkExportContentPerRemark(remark.Id).SelectableRecipients)
        Else
            For Each currentRecipient In remark.EmailRecipients.Values

                selectableRecipients.Add(currentRecipient.ID, New SelectableExternalRecipient With {.IsSelected = False, .RecipientType = ExternalRecipientType.Email, .Recipient = currentRecipient})

            Next
            For Each currentRecipient In remark.MicrosoftTeamsRecipients.Values

                selectableRecipients.Add(currentRecipient.ID, New SelectableExternalRecipient With {.IsSelected = False, .RecipientType = ExternalRecipientType.MicrosoftTeams, .Recipient = currentRecipient})

            Next
        End If
        UpdateRemarkRow(item, remark, selectedText, selectedType, selectedContentId, selectableRecipients)

    End Sub

    Private Sub UpdateRemarkRow(item As ListViewItem, remark As RemarkBase, selectedText As String, selectedType As RemarkExportContent, selectedContentId As Guid, recipients As Dictionary(Of Guid, SelectableExternalRecipient))

        ' The sub-items are rebuilt from scratch so the columns always come back in the same
        ' order: recipients, selected text, modification date.
        item.SubItems.Clear()

        item.Text = remark.Reason.Default

        ' Warning, StatusUpdate and ResolveMessage rows show the content type's icon. None and
        ' Message fall back to the icon named after the remark type.
        If selectedType <> RemarkExportContent.None AndAlso selectedType <> RemarkExportContent.Message Then

            item.ImageKey = selectedType.ToString()

        Else

            item.ImageKey = remark.Type.ToString()

        End If

        item.Tag = remark

        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, GetExternalRecipients(recipients.Values)))
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, If(selectedText IsNot Nothing, selectedText, String.Empty)))

        Dim lvsiModificationDate As New ListViewItem.ListViewSubItem(item, remark.ModificationDate.ToLiteralDateTime(True, "d"))
        ' The raw date is kept in the Tag next to the short formatted text.
        lvsiModificationDate.Tag = remark.ModificationDate

        item.SubItems.Add(lvsiModificationDate)

        ' Every redraw writes the fragment back, so the mapping always matches the last rendered
        ' row.
        UpdateRemarkExportMapping(remark.Id, selectedContentId, selectedType, selectedText, recipients)

    End Sub

#End Region

#Region "External recipients"

    Private Sub AddRecipient(recipientType As ExternalRecipientType)
        ' For any other recipient type poolType keeps its default value, and the second Select
        ' Case below throws.
        Dim poolType As frmPoolBrowser.PoolType
        Select Case recipientType
            Case ExternalRecipientType.Email
                poolType = frmPoolBrowser.PoolType.EmailAddress
            Case ExternalRecipientType.MicrosoftTeams
                poolType = frmPoolBrowser.PoolType.MicrosoftTeams
        End Select

        Using poolBrowser As New frmPoolBrowser(poolType)

            If poolBrowser.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim selectedRecipients As IEnumerable(Of IObjectIdentity)
                Select Case recipientType
                    Case ExternalRecipientType.Email
                        selectedRecipients = poolBrowser.SelectedEmailEntities
                    Case ExternalRecipientType.MicrosoftTeams
                        selectedRecipients = poolBrowser.SelectedMicrosoftTeamsEntities
                    Case Else
                        Throw New NotImplementedException()
                End Select

                For Each recipient As IObjectIdentity In selectedRecipients

                    'Actually it occurs, that multiple notifications for the same entity is created. This shall only prevent the table content from being damaged.
                    If lvwRecipients.Items(recipient.ID.ToString()) Is Nothing Then
                        Dim newRow As ListViewItem = CreateRecipientRow(recipient)
                        lvwRecipients.Items.Add(newRow)
                        newRow.Selected = True
                    Else
                        lvwRecipients.Items(recipient.ID.ToString()).Selected = True
                    End If

                    ' Requires _selectedRemark to have an entry. Existing recipients are not
                    ' overwritten, so their selection flag stays. New ones start selected.
                    If Not _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.ContainsKey(recipient.ID) Then
                        _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients(recipient.ID) = New SelectableExternalRecipient With {.Recipient = recipient, .RecipientType = recipientType, .IsSelected = True}
                    End If

                Next
                ' Only email recipients affect the incomplete email settings banner.
                If recipientType = ExternalRecipientType.Email Then
                    UpdateIncompleteEmailSettingsBannerVisibility()
                End If

                ' Requires a selected remark row, which is redrawn from the updated fragment.
                UpdateRemarkRow(lvwRemarks.SelectedItems(0), _selectedRemarkExportContentPerRemark(_selectedRemark.Id))
            End If
        End Using
    End Sub

    Private Sub RemoveRecipients()
        If lvwRecipients.SelectedItems.Count > 0 Then
            Dim recipientName As String
            ' Only the first selected row's name is shown in the confirmation; the count covers
            ' all selected rows.
            If TypeOf lvwRecipients.SelectedItems(0).Tag Is EmailAddress Then
                recipientName = DirectCast(lvwRecipients.SelectedItems(0).Tag, EmailAddress).Value
            ElseIf TypeOf lvwRecipients.SelectedItems(0).Tag Is EmailAddressGroup Then
                recipientName = DirectCast(lvwRecipients.SelectedItems(0).Tag, EmailPoolEntity).Name
            ElseIf TypeOf lvwRecipients.SelectedItems(0).Tag Is MicrosoftTeamsPoolEntity Then
                recipientName = DirectCast(lvwRecipients.SelectedItems(0).Tag, MicrosoftTeamsPoolEntity).Name
            Else
                Throw New NotImplementedException
            End If


            Using _frmConfirmation As New frmEntryConfirmation(lvwRecipients.SelectedItems.Count, recipientName, Nothing)
                If _frmConfirmation.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    ' Records whether any removed recipient was an email recipient, so the banner
                    ' is recomputed only when it might change.
                    Dim hadEmailRecipientsBeforeRecipientRemoval As Boolean = False
                    For Each currentRow As ListViewItem In lvwRecipients.SelectedItems
                        ' Recipient rows carry the recipient's Guid as their name, which links
                        ' them to the fragment's dictionary.
                        Dim currentRecipientId As Guid = New Guid(currentRow.Name)
                        If _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.ContainsKey(currentRecipientId) Then
                            hadEmailRecipientsBeforeRecipientRemoval = hadEmailRecipientsBeforeRecipientRemoval OrElse _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients(currentRecipientId).RecipientType = ExternalRecipientType.Email
                            _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.Remove(currentRecipientId)
                        End If
                        lvwRecipients.Items(currentRecipientId.ToString()).Remove()
                    Next

                    If hadEmailRecipientsBeforeRecipientRemoval Then
                        UpdateIncompleteEmailSettingsBannerVisibility()
                    End If

                End If
            End Using
        End If

        ' Runs even when nothing was selected or the dialog was cancelled, so a remark row must
        ' always be selected here.
        UpdateRemarkRow(lvwRemarks.SelectedItems(0), _selectedRemarkExportContentPerRemark(_selectedRemark.Id))

    End Sub

#End Region

#Region "Selected content"

    ''' <summary>
    ''' Maps the radio buttons to a content type. The first checked button in this order wins, and
    ''' None is returned when none is checked.
    ''' </summary>
    Private Function GetSelectedRemarkExportContent() As Core.Export.Remark.RemarkExportContent
        Dim selectedRemarkExportContent As Core.Export.Remark.RemarkExportContent

        If rdbRemark.Checked Then
            selectedRemarkExportContent = Core.Export.Remark.RemarkExportContent.Message
        ElseIf rdbWarning.Checked Then
            selectedRemarkExportContent = Core.Export.Remark.RemarkExportContent.Warning
        ElseIf rdbStatusUpdate.Checked Then
            selectedRemarkExportContent = Core.Export.Remark.RemarkExportContent.StatusUpdate
        ElseIf rdbResolveMessage.Checked Then
            selectedRemarkExportContent = Core.Export.Remark.RemarkExportContent.ResolveMessage
        Else
            selectedRemarkExportContent = Core.Export.Remark.RemarkExportContent.None
        End If
        Return selectedRemarkExportContent
    End Function

    Private Sub ClearSelectedRemark()
        ' The content panel is hidden before the selected remark is cleared.
        SetContentSelectionVisibility(False)
        _selectedRemark = Nothing
    End Sub

#End Region

#Region "Content selection visibility"

    Private Sub SetContentSelectionVisibility(contentSelectionVisibility As Boolean)


        ' Assigns only when the collapsed state differs from the requested one, so repeated calls
        ' leave the split container alone.
        If spcContent.Panel2Collapsed <> Not contentSelectionVisibility Then
            spcContent.Panel2Collapsed = Not contentSelectionVisibility
        End If

    End Sub
#End Region

#Region "String construction for list views"

    ''' <summary>
    ''' Lists only selected recipients of the four known types; other types are skipped and not
    ''' counted. Selected channels named Ops and Dev give "[2] Dev; Ops". No selected recipients
    ''' give an empty string.
    ''' </summary>
    Private Function GetExternalRecipients(selectableRecipients As IEnumerable(Of SelectableExternalRecipient)) As String

        Dim masterRecipients As New List(Of String)

        For Each currentRecipient In selectableRecipients
            If currentRecipient.IsSelected Then


                If TypeOf currentRecipient.Recipient Is EmailAddress Then
                    masterRecipients.Add(DirectCast(currentRecipient.Recipient, EmailAddress).Value)
                ElseIf TypeOf currentRecipient.Recipient Is EmailAddressGroup Then
                    masterRecipients.Add(DirectCast(currentRecipient.Recipient, EmailAddressGroup).Name)
                ElseIf TypeOf currentRecipient.Recipient Is MicrosoftTeamsChannel Then
                    masterRecipients.Add(DirectCast(currentRecipient.Recipient, MicrosoftTeamsChannel).Name)
                ElseIf TypeOf currentRecipient.Recipient Is MicrosoftTeamsGroup Then
                    masterRecipients.Add(DirectCast(currentRecipient.Recipient, MicrosoftTeamsGroup).Name)
                End If
            End If
        Next
        If Not masterRecipients.Any() Then
            Return String.Empty
        End If

        Return String.Format("[{0}] {1}", masterRecipients.Count, String.Join("; ", From item As String In masterRecipients Order By item))

    End Function

#End Region

#Region "Internal Remark - Component mapping"

    Private Sub UpdateRemarkExportMapping(remarkId As Guid, contentId As Guid, contentType As RemarkExportContent, contentValue As String, selectableRecipients As Dictionary(Of Guid, SelectableExternalRecipient))

        ' Stores the passed dictionary itself, so later changes to it show up in this entry.
        Dim selectedRemarkExportContent As New SelectedRemarkFragmentExport With {.SelectedRemarkExportContent = contentType, .SelectedText = contentValue, .ContentId = contentId, .SelectableRecipients = selectableRecipients}

        ' Replaces any earlier entry for the remark, or adds one.
        _selectedRemarkExportContentPerRemark(remarkId) = selectedRemarkExportContent

    End Sub

    ''' <summary>
    ''' Replaces the whole recipient entry because the structure can't be changed in place. It also
    ''' adds the recipient if missing, but the remark must already have an entry.
    ''' </summary>
    Private Sub UpdateRecipientSelectionState(remarkId As Guid, recipient As IObjectIdentity, recipientType As ExternalRecipientType, selectionState As Boolean)
        Dim currentRecipient As New SelectableExternalRecipient With {.IsSelected = selectionState, .Recipient = recipient, .RecipientType = recipientType}
        _selectedRemarkExportContentPerRemark(remarkId).SelectableRecipients(recipient.ID) = currentRecipient
    End Sub

#End Region

#Region "Preview"

    Private Sub OnPreviewCreationCompleted()
        ' Opens the generated preview file with the program the system associates with it, then
        ' shows an info message.
        Diagnostics.Process.Start(_emailPreviewFilePath)
        _cp.Show(Me, My.Resources.frmEmailRecipientsSelector_PreviewInfo_Title, My.Resources.frmEmailRecipientsSelector_PreviewInfo_Message, True)
    End Sub

#End Region

    ''' <summary>
    ''' Passing no value recomputes visibility. The banner shows only when email settings are
    ''' incomplete and some remark has email recipients, either of its own or added in this
    ''' form.
    ''' </summary>
    Private Sub UpdateIncompleteEmailSettingsBannerVisibility(Optional isVisible As Boolean? = Nothing)
        If Not isVisible.HasValue Then
            ' When the email settings are complete, AndAlso skips both scans. Otherwise the
            ' remarks' own email recipients are checked first, then the recipients stored per
            ' remark.
            isVisible = Not Settings.Instance.EmailSettings.IsComplete AndAlso (_remarks.Any(Function(currentRemark As KeyValuePair(Of Guid, Remark)) currentRemark.Value.EmailRecipients.Any()) OrElse _selectedRemarkExportContentPerRemark.Values.Any(Function(currentFragment As SelectedRemarkFragmentExport) currentFragment.SelectableRecipients.Values.Any(Function(currentRecipient As SelectableExternalRecipient) currentRecipient.RecipientType = ExternalRecipientType.Email)))
        End If
        ' An explicit argument bypasses the check and sets the banner directly.
        frpIncompleteEmailSettings.Visible = isVisible.Value
    End Sub

    Private Sub SaveColumnSettings()
        ' Column and sorting state of all three lists is copied into the user settings before they
        ' are saved.
        dgvSelection.TransferColumnSettings(My.Settings.NotifyExternalRecipientsFragmentColumnSettings)
        lvwRemarks.SaveSortingSettings(My.Settings.NotifyExternalRecipientsRemarkSortingColumnSettings)
        lvwRecipients.SaveSortingSettings(My.Settings.NotifyExternalRecipientsRecipientSortingColumnSettings)

        Try
            ' A failed save is logged and not rethrown, so the caller goes on.
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "52DE")
        End Try
    End Sub

#End Region

End Class
