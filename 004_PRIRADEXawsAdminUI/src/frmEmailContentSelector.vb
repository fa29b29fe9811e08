' Lets a user choose, for each remark, which piece of its content to email and to whom, then sends
' that content and records who received it. Load fills the remark list. For each remark,
' CreateRemarkRow proposes default content and preselected recipients based on the remark's timing
' and its delivery history. Every choice is kept in _selectedRemarkExportContentPerRemark, keyed
' by remark ID. The UpdateRemarkRow overloads rewrite that map, while the radio buttons, content
' grid and recipient list read and edit the entry of the selected remark. Sending validates all
' checked remarks, expands address groups, hands the content to frmEmailProcessor, then writes the
' successful sends back into each remark and stores every remark group.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export
Imports PRIRADEX.aws.Admin.Core.Remark
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.aws.Admin.Core.Export.Remark.HTML
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms
Imports System.Windows.Forms

''' <summary>
''' Modal dialog whose DialogResult becomes OK only after a send round in which frmEmailProcessor
''' reported no errors; a failed validation or a send error leaves it open.
''' </summary>
Public Class frmEmailContentSelector

#Region "Constructors"
    ''' <summary>
    ''' ToDictionary keys the remarks by Id and throws if two share one. The dictionary holds the
    ''' passed Remark objects, so recipients and fragment records added when sending change the
    ''' caller's remarks. SetupUI runs before Load, so rows are not built yet; the Load handler
    ''' creates them.
    ''' </summary>
    Friend Sub New(ByVal remarks As IEnumerable(Of Remark))
        InitializeComponent()

        ' Convert remarks into a dictionary
        _remarks = remarks.ToDictionary(Function(remark) remark.Id)

        ' Setup UI
        SetupUI()
    End Sub
#End Region

#Region "Structures"
    ''' <summary>
    ''' Per-remark choice stored in _selectedRemarkExportContentPerRemark. ContentId names the
    ''' chosen warning or status update and stays Guid.Empty for a message, a resolve message or no
    ''' content. SelectedText is shown in the remark list and tested for blank by validation.
    ''' Because this is a Structure, a copy read from the dictionary cannot change the stored entry,
    ''' so whole entries are replaced. SelectableRecipients, a Dictionary reference, is shared by
    ''' every copy and is edited in place.
    ''' </summary>
    Private Structure SelectedRemarkFragmentExport
        Public Property ContentId As Guid
        Public Property SelectedRemarkExportContent As RemarkExportContent
        Public Property SelectedText As String
        ''' <summary>
        ''' Keyed by pool entity ID; single addresses and address groups may sit side by side.
        ''' </summary>
        Public Property SelectableRecipients As Dictionary(Of Guid, SelectableEmailRecipient)
    End Structure

    ''' <summary>
    ''' A remark recipient with its check state in the recipient list. Being a Structure, changing
    ''' IsSelected means writing a new value into SelectableRecipients, as
    ''' UpdateRecipientSelectionState does.
    ''' </summary>
    Private Structure SelectableEmailRecipient
        Public Property Recipient As EmailPoolEntity
        Public Property IsSelected As Boolean
    End Structure
#End Region

#Region "Events"
    Private Sub frmEmailContentSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Rows are built on Load, after the constructor's SetupUI, so the list and the mapping are
        ' filled together.
        UpdateDialogValues()
    End Sub

    Private Sub rdbRemark_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbRemark.CheckedChanged
        ' Refills the grid with the remark's message. The column test skips the call while the
        ' grid has no columns yet.
        If rdbRemark.Checked AndAlso dgvSelection.ColumnCount > 0 Then
            FillMessageList()
        End If
    End Sub

    Private Sub rdbWarning_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbWarning.CheckedChanged
        ' Only the newly checked button acts; the handler of the button being unchecked does
        ' nothing.
        If rdbWarning.Checked Then
            ' Fills with Guid.Empty, so no warning row is selected explicitly; the user's pick is
            ' recorded by the grid selection handler.
            FillWarningsList()
        End If
    End Sub

    Private Sub rdbStatusUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbStatusUpdate.CheckedChanged
        If rdbStatusUpdate.Checked Then
            ' Like the warning case: no status update is preselected here, and the grid selection
            ' handler records the pick.
            FillStatusUpdateList()
        End If
    End Sub

    Private Sub rdbResolveMessage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbResolveMessage.CheckedChanged
        If rdbResolveMessage.Checked Then
            ' The resolve message is a single row; this button is only visible when the remark has
            ' one.
            FillResolveMessageList()
        End If
    End Sub

    ''' <summary>
    ''' Records what the user picked in the grid for the selected remark.
    ''' </summary>
    Private Sub dgvSelection_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvSelection.SelectionChanged
        ' Both counts must be 1: the grid shows the content of one remark, and one row supplies
        ' the text.
        If lvwRemarks.SelectedItems.Count = 1 AndAlso dgvSelection.SelectedRows.Count = 1 Then
            Dim selectedRow As DataGridViewRow = dgvSelection.SelectedRows(0)
            Dim selectedRowValue As String = selectedRow.Cells(clmMessage.Index).Value
            ' The three-argument UpdateRemarkRow reads the content type from the radio buttons and
            ' the content ID from the row's object cell, then rewrites the mapping entry.
            UpdateRemarkRow(lvwRemarks.SelectedItems(0), selectedRowValue, GetSelectedRemarkExportContent())

            ' A recipient's last-send column depends on the chosen content type and ID, so every
            ' recipient row is redrawn after the mapping changed.
            For Each recipient As ListViewItem In lvwRecipients.Items
                UpdateRecipientRow(recipient, recipient.Tag)
            Next
        End If
    End Sub

    Private Sub btnSendMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendMail.Click
        If dgvSelection.RowCount = 1 Then
            ' With a lone row, selecting it lets the selection handler record its text and ID
            ' before validation reads the mapping.
            dgvSelection.Rows(0).Selected = True
        End If

        ' Nothing is sent unless every checked remark passes validation.
        If IsValidUserInput() Then
            ' Create content list
            Dim mailContent As New List(Of frmEmailProcessor.ExportContent)
            ' One ExportContent per checked remark, built from the stored choice; unchecked
            ' remarks are skipped even when they have a stored choice.
            For Each remarkFragment As ListViewItem In lvwRemarks.Items
                If remarkFragment.Checked Then
                    ' Get current remark
                    Dim currentRemark As Remark = remarkFragment.Tag

                    ' Get current defined export content
                    Dim exportContent As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(currentRemark.Id)

                    ' Generate mail recipients list
                    Dim recipients As New Dictionary(Of Guid, EmailAddress)
                    ' Flattens the selected recipients into distinct addresses keyed by address
                    ' ID. An address reached directly and through a group, or through two groups,
                    ' appears once.
                    For Each currentRecipient In exportContent.SelectableRecipients
                        Dim recipientStructure As SelectableEmailRecipient = currentRecipient.Value
                        If recipientStructure.IsSelected Then
                            Dim recipient As EmailPoolEntity = recipientStructure.Recipient
                            ' A single address is taken directly; any other entity is treated as
                            ' an EmailAddressGroup.
                            If TypeOf recipient Is EmailAddress Then
                                ' Directly append
                                Dim recipientAddress As EmailAddress = recipient
                                If Not recipients.ContainsKey(recipientAddress.ID) Then
                                    recipients.Add(recipientAddress.ID, recipientAddress)
                                End If
                            Else
                                ' Get all addresses in group
                                Dim recipientAddressGroup As EmailAddressGroup = recipient

                                ' For a group, only addresses missing from a fragment record of
                                ' the same content type and ID are taken. Example: group A, B, C
                                ' and a record for warning W listing A and B gives only C. With no
                                ' such record, Any is false for every address and the result is
                                ' empty.
                                Dim groupRecipients = recipientAddressGroup.Addresses.Where(Function(currentAddress) currentRemark.ExportedEmailFragments.Any(Function(currentExportedFragment) currentExportedFragment.Value.ContentType = exportContent.SelectedRemarkExportContent AndAlso
                                                                                                                                                                                                      currentExportedFragment.Value.ContentId = exportContent.ContentId AndAlso
                                                                                                                                                                                                      Not currentExportedFragment.Value.Recipients.ContainsKey(currentAddress.Key)))
                                ' An empty result falls back to the whole group, so the group is
                                ' sent in full rather than skipped. That covers both no earlier
                                ' record for this content and every address already recorded.
                                If Not groupRecipients.Any Then
                                    groupRecipients = recipientAddressGroup.Addresses
                                End If
                                For Each currentAddress In groupRecipients
                                    If Not recipients.ContainsKey(currentAddress.Value.ID) Then
                                        recipients.Add(currentAddress.Value.ID, currentAddress.Value)
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' Add content
                    mailContent.Add(New frmEmailProcessor.ExportContent With {.ContentId = exportContent.ContentId,
                                                                              .ContentType = exportContent.SelectedRemarkExportContent,
                                                                              .Recipients = recipients,
                                                                              .Remark = _remarks(currentRemark.Id)})

                    ' Ensure that all recipients are stored correctly
                    _remarks(currentRemark.Id).EmailRecipients.AddOrUpdate(exportContent.SelectableRecipients.Values.Select(Function(selectableEmailRecipient) selectableEmailRecipient.Recipient))
                End If
            Next

            ' Start mail export process
            Dim exportDialog As New frmEmailProcessor(mailContent)
            ' ShowDialog blocks until the processor closes. Each pair in SuccessfullySentEmails
            ' has a remark ID as key, used to index both dictionaries. Its value lists the
            ' recipient IDs that got the mail, and only these are recorded below.
            exportDialog.ShowDialog()

            ' Update remark exported fragments
            For Each emailFragmentIdAndRecipients In exportDialog.SuccessfullySentEmails
                ' Get threshold remarks that were mailed
                Dim itemsExportedContent = _selectedRemarkExportContentPerRemark(emailFragmentIdAndRecipients.Key)

                ' Check for already stored exportedFragment for current message
                Dim exportedFragment As KeyValuePair(Of Guid, ExportedRemarkFragment) = _
                    _remarks(emailFragmentIdAndRecipients.Key).ExportedEmailFragments.FirstOrDefault(Function(exportedRemarkFragment)
                                                                                                         ' Looks for the remark's record of exactly the
                                                                                                         ' content type and content ID that was sent; a new
                                                                                                         ' record is added only when none matched.
                                                                                                         Return exportedRemarkFragment.Value.ContentType = itemsExportedContent.SelectedRemarkExportContent AndAlso
                                                                                                                exportedRemarkFragment.Value.ContentId = itemsExportedContent.ContentId
                                                                                                     End Function)
                ' Ensure fragment exists - if not create a new one and add it to remark
                Dim exportedFragmentId As Guid
                ' FirstOrDefault over key-value pairs yields a pair with a Nothing value when
                ' nothing matched, hence the Value test. The record ID is then used to reach it.
                ' Each sent recipient is removed before being re-added, so its entry carries the
                ' current time instead of an earlier send time.
                If exportedFragment.Value Is Nothing Then
                    ' Create new fragment and add it to remark
                    exportedFragmentId = Guid.NewGuid
                    ' The new record starts with an empty recipient list and is keyed by the fresh
                    ' ID, which the recipient loop below uses.
                    _remarks(emailFragmentIdAndRecipients.Key).ExportedEmailFragments.Add(New ExportedRemarkFragment(exportedFragmentId, itemsExportedContent.SelectedRemarkExportContent, itemsExportedContent.ContentId, New List(Of ExternalRecipientInformation)))
                Else
                    ' Use already existing fragmentId
                    exportedFragmentId = exportedFragment.Key
                End If

                ' Update recipients
                For Each recipient In emailFragmentIdAndRecipients.Value
                    ' Check if recipient is stored
                    If _remarks(emailFragmentIdAndRecipients.Key).ExportedEmailFragments(exportedFragmentId).Recipients.ContainsKey(recipient) Then
                        ' Remove recipient in order to readd it
                        _remarks(emailFragmentIdAndRecipients.Key).ExportedEmailFragments(exportedFragmentId).Recipients.Remove(recipient)
                    End If

                    ' Add recipient
                    _remarks(emailFragmentIdAndRecipients.Key).ExportedEmailFragments(exportedFragmentId).Recipients.Add(New ExternalRecipientInformation(recipient, Date.Now, ExternalRecipientType.Email))
                Next
            Next

            ' store remarks
            For Each remarkGroup In _remarks.Select(Function(kp) kp.Value.RemarkGroup).Distinct
                ' Distinct means each remark group is stored once, even when several remarks share
                ' it. Groups of unchecked remarks are stored too.
                remarkGroup.Remarks.Store()
            Next

            ' Handle error
            If Not exportDialog.ErrorsExisting Then
                ' Setting DialogResult closes the modal dialog; when errors were reported it stays
                ' open, with the successful deliveries already stored.
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking or unchecking a remark also selects it, so its content and recipients appear in the
    ''' panel at once.
    ''' </summary>
    Private Sub lvwRemarks_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwRemarks.ItemCheck
        ' Select item
        lvwRemarks.Items(e.Index).Selected = True
    End Sub

    Private Sub lvwRemarks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRemarks.SelectedIndexChanged
        ' Moving from one remark to another passes briefly through a state with no selection.
        ' Clearing waits for tmrDeselectionDelay, and a new selection stops the timer, so the
        ' panel is not hidden and shown again.
        If lvwRemarks.SelectedItems.Count = 0 Then
            ' Start deselection delay in order to prevent flickering
            tmrDeselectionDelay.Start()
        Else
            ' Stop possible started deselection delay
            tmrDeselectionDelay.Stop()

            ' Ensure that content selection is visible
            SetContentSelectionVisibility(True)

            ' Get current selected remark
            Dim item = lvwRemarks.SelectedItems(0)
            Dim remark As Remark = item.Tag
            ' Work is done only for a different remark, so repeated events for the same item keep
            ' the grid as the user left it.
            If _selectedRemark Is Nothing OrElse Not _selectedRemark.Equals(remark) Then
                _selectedRemark = remark

                ' Update remark related state
                lblSelectionTitle.Text = String.Format(My.Resources.frmEmailContentSelector_SelectionArea_Title, _selectedRemark.Reason.Default)
                ' Only content kinds the remark has are offered. The resolve button needs a
                ' non-Nothing ResolveMessage, which FillResolveMessageList relies on.
                rdbWarning.Visible = (_selectedRemark.Warnings.Count > 0)
                rdbStatusUpdate.Visible = (_selectedRemark.StatusUpdates.Count > 0)
                rdbResolveMessage.Visible = (_selectedRemark.ResolveMessage IsNot Nothing)

                ' Get current selection
                Dim exportContent As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(_selectedRemark.Id)

                ' The recipient list is rebuilt from the stored mapping before the grid is filled,
                ' so check states and last-send dates belong to this remark.
                UpdateRecipientList()

                ' Select matching export fragment type
                Select Case exportContent.SelectedRemarkExportContent
                    ' Setting Checked fires the button's CheckedChanged handler, which, if the
                    ' button was not checked before, fills the grid with no row selected. The
                    ' explicit call then rebuilds it with the stored item selected. Example:
                    ' stored Warning with ContentId W: the handler fills the list, then
                    ' FillWarningsList(W) rebuilds it with W's row selected.
                    Case RemarkExportContent.Warning
                        rdbWarning.Checked = True
                        FillWarningsList(exportContent.ContentId)
                    Case RemarkExportContent.StatusUpdate
                        rdbStatusUpdate.Checked = True
                        FillStatusUpdateList(exportContent.ContentId)
                    Case RemarkExportContent.ResolveMessage
                        rdbResolveMessage.Checked = True
                        FillResolveMessageList()
                    Case RemarkExportContent.Message
                        rdbRemark.Checked = True
                        FillMessageList()
                    ' None means nothing was proposed or chosen. All buttons are cleared and the
                    ' grid hidden until the user picks a kind.
                    Case Else
                        rdbWarning.Checked = False
                        rdbRemark.Checked = False
                        rdbStatusUpdate.Checked = False
                        rdbResolveMessage.Checked = False
                        dgvSelection.ClearRows()
                        dgvSelection.Visible = False
                End Select

                ' Writes the grid's resulting selection back through UpdateRemarkRow; without
                ' exactly one selected row the text becomes empty.
                Dim selectedValue = If(dgvSelection.SelectedRows.Count = 1, dgvSelection.SelectedRows(0).Cells(clmMessage.Index).Value, String.Empty)
                UpdateRemarkRow(item, selectedValue, GetSelectedRemarkExportContent)
            End If
        End If
    End Sub

    Private Sub lvwRemarks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwRemarks.ColumnClick
        ' Always ascending, whichever column is clicked.
        lvwRemarks.Sort(e.Column, SortOrder.Ascending)
    End Sub

    Private Sub tmiAddRecipient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiAddRecipient.Click
        AddEmailRecipient()
    End Sub

    Private Sub tmiRemoveRecipient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiRemoveRecipient.Click
        RemoveEmailRecipients()
    End Sub

    ''' <summary>
    ''' Builds an HTML preview of the chosen content for one recipient. Any exception is logged and
    ''' shown rather than escaping the click handler.
    ''' </summary>
    Private Sub tmiPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiPreview.Click
        Try
            ' Ensure that only 1 recipient is selected
            If lvwRecipients.SelectedItems.Count <> 1 Then
                ' Preview needs exactly one recipient; the menu item is only enabled then, and
                ' this check repeats that rule.
                Exit Sub
            End If

            ' Get selected recipient
            Dim selectedRecipient As EmailPoolEntity = lvwRecipients.SelectedItems(0).Tag

            ' Get address specific information if possible
            Dim culture As System.Globalization.CultureInfo = Nothing
            Dim timeZoneInfo As System.TimeZoneInfo = Nothing
            ' A single address supplies its language and time zone; a group leaves both Nothing.
            If TypeOf selectedRecipient Is EmailAddress Then
                Dim selectedAddress As EmailAddress = selectedRecipient
                culture = selectedAddress.Language
                timeZoneInfo = selectedAddress.Timezone
            End If

            ' Export to preview
            Dim header As New Html.HtmlFileExport(_emailPreviewFilePath, AddressOf OnPreviewCreationCompleted)

            ' Uses the stored choice, not the grid, so the preview shows what would be sent.
            Dim currentRemarkContent As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(_selectedRemark.Id)
            ' The export writes to _emailPreviewFilePath and calls OnPreviewCreationCompleted when
            ' done, which opens the file.
            header.Export(_selectedRemark, currentRemarkContent.SelectedRemarkExportContent, currentRemarkContent.ContentId, culture, timeZoneInfo)
        Catch ex As Exception
            Logger.Instance.Log(ex, "2AF4")
            ErrorDialog.ShowError(ex)
        End Try
    End Sub

    Private Sub tmiDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiDetails.Click
        ' Only the first selected recipient is shown; the menu item is enabled only for a single
        ' selection.
        If lvwRecipients.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim recipient = lvwRecipients.SelectedItems(0).Tag

        ' Addresses and groups open their own details dialogs; the recipient object is handed over
        ' as is.
        If TypeOf recipient Is EmailAddress Then
            ' Display recipient details
            Dim recipientDetailsDialog As New frmEmailAddressDetails
            recipientDetailsDialog.EmailAddress = recipient
            recipientDetailsDialog.ShowDialog()
        ElseIf TypeOf recipient Is EmailAddressGroup Then
            ' Display recipient details
            Dim recipientDetailsDialog As New frmEmailAddressGroupDetails
            recipientDetailsDialog.EmailAddressGroup = recipient
            recipientDetailsDialog.ShowDialog()
        End If
    End Sub

    Private Sub lvwRecipients_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRecipients.SelectedIndexChanged
        ' Update toolbar
        tmiPreview.Enabled = (lvwRecipients.SelectedItems.Count = 1)
        ' Preview and details need exactly one recipient, while removal works on any non-empty
        ' selection. UpdateRecipientList also calls this handler directly with Nothing as sender.
        tmiDetails.Enabled = (lvwRecipients.SelectedItems.Count = 1)
        tmiRemoveRecipient.Enabled = (lvwRecipients.SelectedItems.Count > 0)
    End Sub

    Private Sub lvwRecipients_CheckedChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwRecipients.ItemChecked
        ' Skipped while no remark is selected, since the mapping entry is looked up by the
        ' selected remark's ID.
        If _selectedRemark IsNot Nothing Then
            Dim recipient As EmailPoolEntity = e.Item.Tag
            ' Stores the new check state in the mapping; a recipient not yet in it is added.
            UpdateRecipientSelectionState(_selectedRemark.Id, recipient, e.Item.Checked)
            ' Redraws the selected remark's row so its recipients column lists the new selection.
            UpdateRemarkRow(lvwRemarks.SelectedItems(0), _selectedRemarkExportContentPerRemark.Item(_selectedRemark.Id))
        End If
    End Sub

    ''' <summary>
    ''' Stopping first makes the timer one-shot, so the remark is cleared once per deselection.
    ''' </summary>
    Private Sub tmrDeselectionDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDeselectionDelay.Tick
        ' Immediately stop timer
        tmrDeselectionDelay.Stop()

        ' Clear selected remark
        ClearSelectedRemark()
    End Sub
#End Region

#Region "Internals"
    ''' <summary>
    ''' Image keys are enum names. UpdateRemarkRow takes ImageKey from RemarkType for no content or
    ''' a message, and from RemarkExportContent otherwise, so each name it can produce needs an
    ''' entry here. GeneralMobile shares the general image.
    ''' </summary>
    Private Sub SetupUI()
        ' Setup icons
        Icon = NativeMethods.IconFromBitmap(My.Resources.EmailExport)
        ' Clearing first keeps the Add calls from meeting keys already present.
        imlRemarks.Images.Clear()
        imlRemarks.Images.Add(RemarkType.General.ToString, My.Resources.RemarkTypeGeneralSmall)
        imlRemarks.Images.Add(RemarkType.ApplicationSpecific.ToString, My.Resources.RemarkTypeApplicationSpecificSmall)
        imlRemarks.Images.Add(RemarkType.GeneralMobile.ToString, My.Resources.RemarkTypeGeneralSmall)
        imlRemarks.Images.Add(RemarkExportContent.Warning.ToString, My.Resources.RemarkTypeWarningSmall)
        imlRemarks.Images.Add(RemarkExportContent.StatusUpdate.ToString, My.Resources.RemarkTypeUpdateSmall)
        imlRemarks.Images.Add(RemarkExportContent.ResolveMessage.ToString, My.Resources.RemarkTypeResolveMessageSmall)

        ' Update visibility of 'no remark' label
        lblNoRemarks.Visible = Not _remarks.Any()

        ' Hide content selection
        SetContentSelectionVisibility(False)
    End Sub

    Private Sub UpdateDialogValues()
        ' Only the remark list is refreshed; the recipient list and grid follow the remark
        ' selection.
        UpdateRemarksList()
    End Sub

#Region "Remarks"

    ''' <summary>
    ''' Rebuilds the remark list. CreateRemarkRow also writes each remark's mapping entry, which the
    ''' other handlers read.
    ''' </summary>
    Private Sub UpdateRemarksList()
        ' Remove all existing rows
        lvwRemarks.Items.Clear()
        ' Clearing groups along with items drops groups whose remarks are gone.
        lvwRemarks.Groups.Clear()
        lvwRemarks.SelectedItems.Clear()

        ' Add remarks row per row
        For Each remark In _remarks.Values
            ' Add new remark group if it does not exist
            If (lvwRemarks.Groups(remark.RemarkGroup.ID.ToString) Is Nothing) Then
                ' Groups are keyed by the remark group ID string and titled with its name, so
                ' remarks of one group share a section.
                Dim newRemarkGroup As New ListViewGroup(remark.RemarkGroup.ID.ToString, remark.RemarkGroup.Name)
                lvwRemarks.Groups.Add(newRemarkGroup)
            End If

            ' Add remark
            Dim listViewItem = CreateRemarkRow(remark, lvwRemarks.Groups(remark.RemarkGroup.ID.ToString))
            lvwRemarks.Items.Add(listViewItem)

            ' Select remark if referencing current selected remark
            If _selectedRemark IsNot Nothing AndAlso _selectedRemark.Id = remark.Id Then
                ' A remark that was selected before the rebuild is selected again, matched by ID.
                listViewItem.Selected = True
            End If
        Next

        ' Ensure a single row is always selected and visible
        If lvwRemarks.Items.Count = 1 Then
            ' A lone remark is selected automatically. With several and none selected, the panel
            ' is hidden through ClearSelectedRemark. Rows then end up sorted by modification date,
            ' newest first.
            lvwRemarks.Items(0).Selected = True
        ElseIf lvwRemarks.SelectedItems.Count = 1 Then
            lvwRemarks.SelectedItems(0).EnsureVisible()
        ElseIf lvwRemarks.SelectedItems.Count = 0 Then
            ClearSelectedRemark()
        End If

        ' Resort last modified list
        lvwRemarks.Sort(clmRemarkLastModified.Index, SortOrder.Descending)
    End Sub

    ''' <summary>
    ''' Walks the checked remarks in list order and stops at the first problem. The offending remark
    ''' is selected, so its panel shows, and a callout explains. Each checked remark needs non-blank
    ''' text and at least one selected recipient. A warning or status update also needs a content
    ''' ID, while a message or resolve message needs no ID. With no remark checked at all,
    ''' validation fails as well.
    ''' </summary>
    Private Function IsValidUserInput(Optional ByVal ignoreWarnings As Boolean = False) As Boolean
        ' Reset visual warnings
        errProvider.Clear()

        ' Ensure that at least one remark has a fragment selected
        Dim isFragmentSelected As Boolean = False

        For Each remarkItem As ListViewItem In lvwRemarks.Items
            If remarkItem.Checked Then
                ' Set flag
                isFragmentSelected = True

                ' Get current remark
                Dim remark As Remark = remarkItem.Tag

                ' Get selected remark fragment
                Dim export As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(remark.Id)

                ' Ensure that some export content is defined
                If String.IsNullOrWhiteSpace(export.SelectedText) Then
                    ' Blank text means no content was picked or it has no text, e.g. a resolve
                    ' message without content.
                    Dim errMsg As String = My.Resources.frmEmailContentSelector_IsValidUserInput_NoContentDefined
                    _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)
                    remarkItem.Selected = True
                    Return False
                End If

                ' Guid.Empty means the kind was chosen but no specific warning or status update
                ' was recorded.
                Select Case _selectedRemarkExportContentPerRemark(remark.Id).SelectedRemarkExportContent
                    Case RemarkExportContent.Warning
                        ' Ensure that a warning is selected if warning export is chosen
                        If _selectedRemarkExportContentPerRemark(remark.Id).ContentId = Guid.Empty Then
                            Dim errMsg As String = My.Resources.frmEmailContentSelector_IsValidUserInput_NoWarningSelected
                            remarkItem.Selected = True
                            ' Marks the radio button as well as showing the callout.
                            errProvider.SetError(rdbWarning, errMsg)
                            _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)
                            Return False
                        End If

                    Case RemarkExportContent.StatusUpdate
                        ' Ensure that a statusUpdate is selected if statusUpdate export is chosen
                        If _selectedRemarkExportContentPerRemark(remark.Id).ContentId = Guid.Empty Then
                            Dim errMsg As String = My.Resources.frmEmailContentSelector_IsValidUserInput_NoStatusUpdateSelected
                            remarkItem.Selected = True
                            errProvider.SetError(rdbStatusUpdate, errMsg)
                            _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)
                            Return False
                        End If
                End Select

                ' Check if at least one recipient is selected
                Dim atLeastOneRecipientSelected As Boolean = _selectedRemarkExportContentPerRemark(remark.Id).SelectableRecipients.Any(Function(selectableRecipient) selectableRecipient.Value.IsSelected)

                ' Ensure a recipient is selected
                If Not atLeastOneRecipientSelected Then
                    ' Recipients are judged from the stored mapping, so unchecked rows in the list
                    ' do not count.
                    Dim errMsg As String = My.Resources.frmEmailContentSelector_IsValidUserInput_NoRecipientDefined
                    remarkItem.Selected = True
                    _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)
                    Return False
                End If
            End If
        Next

        If Not isFragmentSelected Then
            ' Show error balloon
            _cp.Show(Me, My.Resources.Common_IncompleteInput, My.Resources.frmEmailContentSelector_IsValidUserInput_NoRemarkSelectedForExport, False)

            ' Reset value
            Return False
        Else
            ' Hides a callout left from an earlier failed attempt.
            _cp.Hide()
            Return True
        End If
    End Function
#End Region

#Region "RemarkMessage"

    ''' <summary>
    ''' Shows the message as a single row, without a time column since a message has no time. Every
    ''' non-General remark type gets the application-specific icon.
    ''' </summary>
    Private Sub FillMessageList()
        ' Reset selection
        dgvSelection.ClearRows()

        If _selectedRemark.Type = RemarkType.General Then
            clmType.Image = My.Resources.RemarkTypeGeneralSmall
        Else
            clmType.Image = My.Resources.RemarkTypeApplicationSpecificSmall
        End If

        clmTime.Visible = False

        ' Add Header
        dgvSelection.Rows.Add(CreateMessageRow(_selectedRemark.Message))

        ' Restore sort
        dgvSelection.RestoreGridSort()

        ' Ensure Visibility
        dgvSelection.Visible = True
    End Sub

    ''' <summary>
    ''' Rows are built detached: CreateCells gives the row the grid's columns, the Edit function
    ''' fills it, and the Fill function adds it.
    ''' </summary>
    Private Function CreateMessageRow(ByVal message As MultilingualString) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvSelection)

        EditMessageRow(row, message)

        Return row
    End Function

    Private Function EditMessageRow(ByVal row As DataGridViewRow, ByVal message As MultilingualString) As DataGridViewRow
        Return EditMessageRow(row, message, Nothing)
    End Function

    ''' <summary>
    ''' clmObject keeps the source object so selection code can read its ID back. clmTimeValue is
    ''' typed Date to hold the sortable time, while clmTime holds display text. The XML message
    ''' becomes plain text in the given culture, and every caller here passes Nothing.
    ''' </summary>
    Private Function EditMessageRow(ByVal row As DataGridViewRow, ByVal message As MultilingualString, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = message
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)
        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(message.GetLocalization(culture), True)

        Return row
    End Function
#End Region

#Region "Warnings"

    Private Sub FillWarningsList()
        FillWarningsList(Guid.Empty)
    End Sub

    ''' <summary>
    ''' One row per warning; the row whose ID equals selectedId is selected, and with Guid.Empty no
    ''' row is. The sort is restored after all rows are in.
    ''' </summary>
    Private Sub FillWarningsList(ByVal selectedId As Guid)
        ' Reset selection
        dgvSelection.ClearRows()

        ' Set image
        clmType.Image = My.Resources.RemarkTypeWarningSmall

        clmTime.Visible = True

        ' Fill with data
        For Each Warning As Warning In _selectedRemark.Warnings.Values
            Dim row As DataGridViewRow = CreateWarningRow(Warning)
            dgvSelection.Rows.Add(row)

            ' Select if choosen
            If selectedId.Equals(Warning.ID) Then
                row.Selected = True
            End If
        Next

        ' Restore sort
        dgvSelection.RestoreGridSort()

        ' Ensure visibility
        dgvSelection.Visible = True
    End Sub

    Private Function CreateWarningRow(ByVal warning As Warning) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvSelection)

        EditWarningRow(row, warning)

        Return row
    End Function

    Private Function EditWarningRow(ByVal row As DataGridViewRow, ByVal warning As Warning) As DataGridViewRow
        Return EditWarningRow(row, warning, Nothing)
    End Function

    ''' <summary>
    ''' A dated warning shows its own date. An offset counts minutes before the remark start: start
    ''' 10:00 and offset 30 give a sort value of 09:30 and the minutes-before text with 30.
    ''' </summary>
    Private Function EditWarningRow(ByVal row As DataGridViewRow, ByVal warning As Warning, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = warning
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)

        If warning.Time.Type = WarningTime.TimeType.Date Then
            row.Cells(clmTimeValue.Index).Value = CType(warning.Time, WarningTimeDate).Value
            row.Cells(clmTime.Index).Value = CType(warning.Time, WarningTimeDate).Value.GetDateAndTimeString
        Else
            Dim warningDate As Date = _selectedRemark.StartTime.Subtract(New TimeSpan(0, CType(warning.Time, WarningTimeOffset).Value, 0))
            row.Cells(clmTimeValue.Index).Value = warningDate
            row.Cells(clmTime.Index).Value = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesBefore, CType(warning.Time, WarningTimeOffset).Value)
        End If

        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(warning.Message.GetLocalization(culture), True)

        Return row
    End Function
#End Region

#Region "StatusUpdates"

    Private Sub FillStatusUpdateList()
        FillStatusUpdateList(Guid.Empty)
    End Sub

    ''' <summary>
    ''' Same pattern as the warnings list, for status updates.
    ''' </summary>
    Private Sub FillStatusUpdateList(ByVal selectedId As Guid)
        ' Reset selection
        dgvSelection.ClearRows()

        ' Set image
        clmType.Image = My.Resources.RemarkTypeUpdateSmall

        clmTime.Visible = True

        ' Fill with data
        For Each StatusUpdate As StatusUpdate In _selectedRemark.StatusUpdates.Values
            Dim row As DataGridViewRow = CreateStatusUpdateRow(StatusUpdate)
            dgvSelection.Rows.Add(row)

            ' Select if choosen
            If selectedId.Equals(StatusUpdate.ID) Then
                row.Selected = True
            End If
        Next

        ' Restore sort
        dgvSelection.RestoreGridSort()

        ' Ensure visibility
        dgvSelection.Visible = True
    End Sub

    Private Function CreateStatusUpdateRow(ByVal statusUpdate As StatusUpdate) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvSelection)

        EditStatusUpdateRow(row, statusUpdate)

        Return row
    End Function

    Private Function EditStatusUpdateRow(ByVal row As DataGridViewRow, ByVal statusUpdate As StatusUpdate) As DataGridViewRow
        Return EditStatusUpdateRow(row, statusUpdate, Nothing)
    End Function

    ''' <summary>
    ''' Status update offsets count minutes after the start, unlike warnings. Example: start 10:00
    ''' and offset 45 give 10:45 and the minutes-after text with 45.
    ''' </summary>
    Private Function EditStatusUpdateRow(ByVal row As DataGridViewRow, ByVal statusUpdate As StatusUpdate, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = statusUpdate
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)
        If statusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
            row.Cells(clmTimeValue.Index).Value = CType(statusUpdate.Time, StatusUpdateTimeDate).Value
            row.Cells(clmTime.Index).Value = CType(statusUpdate.Time, StatusUpdateTimeDate).Value.GetDateAndTimeString
        Else
            Dim statusUpdateDate As Date = _selectedRemark.StartTime.AddMinutes(CType(statusUpdate.Time, StatusUpdateTimeOffset).Value)
            row.Cells(clmTimeValue.Index).Value = statusUpdateDate
            row.Cells(clmTime.Index).Value = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesAfter, CType(statusUpdate.Time, StatusUpdateTimeOffset).Value)
        End If

        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(statusUpdate.Message.GetLocalization(culture), True)

        Return row
    End Function
#End Region

#Region "ResolveMessage"

    ''' <summary>
    ''' Relies on ResolveMessage not being Nothing, which the button's visibility ensures; Content
    ''' itself may be Nothing.
    ''' </summary>
    Private Sub FillResolveMessageList()
        ' Reset selection
        dgvSelection.ClearRows()

        ' Set image
        clmType.Image = My.Resources.RemarkTypeResolveMessageSmall

        clmTime.Visible = False

        ' Add row
        dgvSelection.Rows.Add(CreateResolveMessageRow(_selectedRemark.ResolveMessage.Content))

        ' Restore sort
        dgvSelection.RestoreGridSort()

        ' Ensure visibility
        dgvSelection.Visible = True
    End Sub

    Private Function CreateResolveMessageRow(ByVal resolveMessage As MultilingualString) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvSelection)

        EditResolveMessageRow(row, resolveMessage)

        Return row
    End Function

    Private Function EditResolveMessageRow(ByVal row As DataGridViewRow, ByVal resolveMessage As MultilingualString) As DataGridViewRow
        Return EditResolveMessageRow(row, resolveMessage, Nothing)
    End Function

    Private Function EditResolveMessageRow(ByVal row As DataGridViewRow, ByVal resolveMessage As MultilingualString, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = resolveMessage
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)
        ' Content of Nothing is shown as the not-available text instead of being converted.
        row.Cells(clmMessage.Index).Value = If(resolveMessage IsNot Nothing, TextConverter.XmlToPlainText(resolveMessage.GetLocalization(culture), True), My.Resources.Common_NotAvailable)

        Return row
    End Function
#End Region

#Region "Recipients"
    ''' <summary>
    ''' Rebuilds the recipient rows from the selected remark's mapping entry, so _selectedRemark
    ''' must be set and its entry present.
    ''' </summary>
    Public Sub UpdateRecipientList()
        ' Remove all existing rows
        lvwRecipients.Items.Clear()

        ' Add new items
        For Each recipient In (From selectableRecipient In _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients Select selectedRecipient = selectableRecipient.Value.Recipient).ToList
            ' Rows are created before being added, so setting their check state raises no
            ' ItemChecked event.
            lvwRecipients.Items.Add(CreateRecipientRow(recipient))
        Next

        ' Update toolbar
        lvwRecipients_SelectedIndexChanged(Nothing, New System.EventArgs)
    End Sub

    Public Function CreateRecipientRow(ByVal recipient As EmailPoolEntity) As ListViewItem
        Dim recipientItem = New ListViewItem

        UpdateRecipientRow(recipientItem, recipient)

        Return recipientItem
    End Function

    ''' <summary>
    ''' Redraws one recipient row: check state, tag, name and last-send column. The name is the ID
    ''' string, which RemoveEmailRecipients parses back and the list uses for lookups.
    ''' </summary>
    Private Sub UpdateRecipientRow(ByVal item As ListViewItem, ByVal recipient As EmailPoolEntity)
        ' Preset value
        item.SubItems.Clear()

        ' Set checked state
        Dim selectionState As Boolean = True
        ' A recipient absent from the mapping defaults to checked, which is the state new rows
        ' from AddEmailRecipient get before their entry is written.
        If _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.ContainsKey(recipient.ID) Then
            selectionState = _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients(recipient.ID).IsSelected
        End If
        ' Assigning only on change avoids raising ItemChecked, whose handler rewrites the mapping
        ' and the remark row.
        If selectionState <> item.Checked Then
            item.Checked = selectionState
        End If

        ' Update tag
        item.Tag = recipient

        ' Update name
        item.Name = recipient.ID.ToString

        ' Set text
        If TypeOf recipient Is EmailAddress Then
            Dim emailAddress As EmailAddress = recipient
            ' Addresses show their address value, groups their name.
            item.Text = emailAddress.Value
        Else
            item.Text = recipient.Name
        End If

        ' Set LastSendDate
        Dim lastSendDate As String = "-"
        Dim exportContent As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(_selectedRemark.Id)
        ' The send time comes from the remark's fragment record for the currently chosen content
        ' type and ID. Without a record, an address keeps '-'.
        Dim selectedFragment = _selectedRemark.ExportedEmailFragments.FirstOrDefault(Function(fragment) fragment.Value.ContentId = exportContent.ContentId AndAlso
                                      fragment.Value.ContentType = exportContent.SelectedRemarkExportContent)
        If selectedFragment.Value IsNot Nothing AndAlso selectedFragment.Value.Recipients IsNot Nothing Then
            If TypeOf recipient Is EmailAddress Then
                ' Check if selected object contains recipient
                If selectedFragment.Value.Recipients.ContainsKey(recipient.ID) Then
                    lastSendDate = selectedFragment.Value.Recipients(recipient.ID).LastSendDate.ToLiteralDateTime
                End If
            ElseIf TypeOf recipient Is EmailAddressGroup Then
                ' Check if recipients have already been logged for given fragment
                Dim groupRecipient As EmailAddressGroup = recipient
                ' For a group, counts the addresses listed in that record and tracks the newest
                ' send time among them.
                Dim exportCount As Integer = 0
                Dim latestExportedDate As Date = Date.MinValue
                For Each currentAddress In groupRecipient.Addresses
                    If selectedFragment.Value.Recipients.ContainsKey(currentAddress.Value.ID) Then
                        exportCount += 1
                        Dim exportDate = selectedFragment.Value.Recipients(currentAddress.Value.ID).LastSendDate
                        latestExportedDate = If(exportDate > latestExportedDate, exportDate, latestExportedDate)
                    End If
                Next

                Dim sb As New System.Text.StringBuilder
                ' Example: a group of 5 with 3 recorded shows '[3/5]'; with all 5 recorded, the
                ' newest of their send times follows '[5/5]'.
                sb.Append(String.Format("[{0}/{1}]", exportCount, groupRecipient.Addresses.Count))
                If exportCount = groupRecipient.Addresses.Count Then
                    sb.Append(String.Format(" {0}", latestExportedDate.ToLiteralDateTime))
                End If
                lastSendDate = sb.ToString
            End If
        ElseIf TypeOf recipient Is EmailAddressGroup Then
            Dim groupRecipient As EmailAddressGroup = recipient
            ' Without a matching record a group shows zero of its size, e.g. '[0/4]'.
            lastSendDate = String.Format("[0/{0}]", groupRecipient.Addresses.Count)
        End If
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, lastSendDate))
    End Sub
#End Region

#Region "RemarkRows"
    ''' <summary>
    ''' Default check state for the message. It is true when the remark has no records at all, no
    ''' record of type Message, or some Message record that lacks this recipient. Example: one
    ''' Message record listing only A gives false for A and true for B.
    ''' </summary>
    Private Function ShouldPreselectForFragmentMessage(ByVal remark As Remark, ByVal recipient As EmailPoolEntity) As Boolean
        ' If no fragment is exported yet preselect warning
        If Not remark.ExportedEmailFragments.Any Then
            Return True
        Else
            ' If message is not exported create preselection
            If remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.Message) Then
                Return remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.Message AndAlso
                                                                                    Not exportedFragment.Value.Recipients.ContainsKey(recipient.ID))
            Else
                Return True
            End If
        End If
    End Function

    Private Function ShouldPreselectForFragmentEarlyWarning(ByVal remark As Remark, ByVal warningId As Guid, ByVal recipient As EmailPoolEntity) As Boolean
        ' Preselects unless a Warning record for this warning ID already lists the recipient;
        ' other warnings and kinds do not matter.
        Return Not remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.Warning AndAlso
                                                                                 exportedFragment.Value.ContentId = warningId AndAlso
                                                                                 exportedFragment.Value.Recipients.ContainsKey(recipient.ID))
    End Function

    Private Function ShouldPreselectForFragmentStatusUpdate(ByVal remark As Remark, ByVal statusUpdateId As Guid, ByVal recipient As EmailPoolEntity) As Boolean
        ' Preselects only recipients who already got some earlier content of this remark (a
        ' warning, the message or another status update) and are not yet listed for this one. A
        ' recipient never mailed about the remark is not preselected.
        Return remark.ExportedEmailFragments.Any(Function(exportedFragment) (exportedFragment.Value.ContentType = RemarkExportContent.Warning OrElse
                                                                                    exportedFragment.Value.ContentType = RemarkExportContent.Message OrElse
                                                                                    (exportedFragment.Value.ContentType = RemarkExportContent.StatusUpdate AndAlso
                                                                                        exportedFragment.Value.ContentId <> statusUpdateId)) AndAlso
                                                                                    exportedFragment.Value.Recipients.ContainsKey(recipient.ID)) AndAlso
               Not remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.StatusUpdate AndAlso
                                                                                 exportedFragment.Value.ContentId = statusUpdateId AndAlso
                                                                                 exportedFragment.Value.Recipients.ContainsKey(recipient.ID))
    End Function

    Private Function ShouldPreselectForFragmentResolveMessage(ByVal remark As Remark, ByVal recipient As EmailPoolEntity) As Boolean
        ' Same rule for the resolve message: the recipient must appear in a Warning, Message or
        ' StatusUpdate record and in no ResolveMessage record.
        Return remark.ExportedEmailFragments.Any(Function(exportedFragment) (exportedFragment.Value.ContentType = RemarkExportContent.Warning OrElse
                                                                                    exportedFragment.Value.ContentType = RemarkExportContent.Message OrElse
                                                                                    exportedFragment.Value.ContentType = RemarkExportContent.StatusUpdate) AndAlso
                                                                                    exportedFragment.Value.Recipients.ContainsKey(recipient.ID)) AndAlso
               Not remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.ResolveMessage AndAlso
                                                                                 exportedFragment.Value.Recipients.ContainsKey(recipient.ID))
    End Function

    ''' <summary>
    ''' Proposes default content and recipients for one remark from the current time, then writes
    ''' the row. The first branch whose condition holds is used. In order: active and the message
    ''' not yet sent to every recipient; not started and warnings exist; active and status updates
    ''' exist; current end passed within TotalEndTime and a resolve message exists. If no recipient
    ''' ends up preselected, the content stays None.
    ''' </summary>
    Private Function CreateRemarkRow(ByVal remark As Remark, ByVal group As ListViewGroup) As ListViewItem
        Dim remarkItem = New ListViewItem

        ' One captured time keeps all branch comparisons consistent.
        Dim startDateTime As Date = Date.Now
        Dim exportContent As RemarkExportContent = RemarkExportContent.None
        Dim exportContentValue As String = Nothing
        Dim exportContentId As Guid = Guid.Empty
        Dim selectableRecipients As New Dictionary(Of Guid, SelectableEmailRecipient)

        ' Check if remark is active and message fragment was not yet exported to all recipients
        If remark.StartTime <= startDateTime AndAlso remark.CurrentEndTime >= startDateTime AndAlso
           (Not remark.ExportedEmailFragments.Any(Function(fragment) fragment.Value.ContentType = RemarkExportContent.Message) OrElse
            remark.ExportedEmailFragments.Any(Function(fragment) fragment.Value.ContentType = RemarkExportContent.Message AndAlso
                                                                 remark.EmailRecipients.Any(Function(emailRecipient)
                                                                                                ' A group counts as not yet reached when any of its
                                                                                                ' addresses is missing from the Message record; a
                                                                                                ' single address when its own key is missing.
                                                                                                Dim addressGroup As EmailAddressGroup = TryCast(emailRecipient.Value, EmailAddressGroup)
                                                                                                If addressGroup IsNot Nothing Then
                                                                                                    Return addressGroup.Addresses.Any(Function(groupRecipient) Not fragment.Value.Recipients.ContainsKey(groupRecipient.Key))
                                                                                                Else
                                                                                                    Return Not fragment.Value.Recipients.ContainsKey(emailRecipient.Key)
                                                                                                End If
                                                                                            End Function))) Then

            ' Convert remark recipients to selectable recipients
            For Each remarkEmailRecipient In remark.EmailRecipients
                ' A group is preselected when at least one of its addresses would be; the later
                ' branches follow the same rule.
                If TypeOf remarkEmailRecipient.Value Is EmailAddressGroup Then
                    Dim groupRecipient As EmailAddressGroup = remarkEmailRecipient.Value
                    selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                             .Recipient = remarkEmailRecipient.Value,
                                             .IsSelected = groupRecipient.Addresses.Any(Function(currentRecipient) ShouldPreselectForFragmentMessage(remark, currentRecipient.Value))})
                Else
                    selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                             .Recipient = remarkEmailRecipient.Value,
                                             .IsSelected = ShouldPreselectForFragmentMessage(remark, remarkEmailRecipient.Value)})
                End If
            Next

            ' Update selection state
            If selectableRecipients.Any(Function(recipient) recipient.Value.IsSelected) Then
                ' Message is proposed only with at least one preselected recipient; otherwise the
                ' remark gets no default content.
                exportContent = RemarkExportContent.Message
                exportContentValue = TextConverter.XmlToPlainText(remark.Message.GetLocalization(Nothing), True)
            End If

        ElseIf startDateTime < remark.StartTime AndAlso remark.CurrentEndTime >= startDateTime AndAlso
               remark.Warnings.Any() Then
            ' Determine the latest warning time that is prior to fragmentStartDate
            Dim warningStartTimes As New Dictionary(Of Guid, Date)
            ' Dated warnings keep their date; offsets become minutes before the remark start.
            For Each currentWarning In remark.Warnings
                If currentWarning.Value.Time.Type = WarningTime.TimeType.Date Then
                    warningStartTimes.Add(currentWarning.Value.ID, CType(currentWarning.Value.Time, WarningTimeDate).Value)
                Else
                    warningStartTimes.Add(currentWarning.Value.ID, remark.StartTime.Subtract(New TimeSpan(0, CType(currentWarning.Value.Time, WarningTimeOffset).Value, 0)))
                End If
            Next
            ' Sorting newest first and taking the first time not after now picks the latest
            ' warning already due. Example: start 12:00, warnings at 11:00 and 11:45, now 11:30:
            ' 11:45 is passed over and 11:00 chosen. With none due, the default pair has
            ' Guid.Empty as key.
            Dim warningTimeDescending = warningStartTimes.OrderByDescending(Function(warningStartTime) warningStartTime.Value).FirstOrDefault(Function(warningStartTime) startDateTime >= warningStartTime.Value)

            ' The warning is skipped once a fragment record for it covers every remark recipient.
            ' A group counts as covered when all of its addresses are recorded.
            If Not warningTimeDescending.Key = Guid.Empty AndAlso Not remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.Warning AndAlso
                                                                                                                                   exportedFragment.Value.ContentId = warningTimeDescending.Key AndAlso
                                                                                                                                   remark.EmailRecipients.All(Function(emailRecipient)
                                                                                                                                                                  Dim addressGroup As EmailAddressGroup = TryCast(emailRecipient.Value, EmailAddressGroup)
                                                                                                                                                                  If addressGroup IsNot Nothing Then
                                                                                                                                                                      Return addressGroup.Addresses.All(Function(groupRecipient) exportedFragment.Value.Recipients.ContainsKey(groupRecipient.Value.ID))
                                                                                                                                                                  Else
                                                                                                                                                                      Return exportedFragment.Value.Recipients.ContainsKey(emailRecipient.Value.ID)
                                                                                                                                                                  End If
                                                                                                                                                              End Function)) Then
                For Each remarkEmailRecipient In remark.EmailRecipients
                    If TypeOf remarkEmailRecipient.Value Is EmailAddressGroup Then
                        Dim groupRecipient As EmailAddressGroup = remarkEmailRecipient.Value
                        selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                                 .Recipient = remarkEmailRecipient.Value,
                                                 .IsSelected = groupRecipient.Addresses.Any(Function(currentRecipient) ShouldPreselectForFragmentEarlyWarning(remark, warningTimeDescending.Key, currentRecipient.Value))})
                    Else
                        selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                                 .Recipient = remarkEmailRecipient.Value,
                                                 .IsSelected = ShouldPreselectForFragmentEarlyWarning(remark, warningTimeDescending.Key, remarkEmailRecipient.Value)})
                    End If
                Next

                ' Update selection state
                If selectableRecipients.Any(Function(recipient) recipient.Value.IsSelected) Then
                    exportContent = RemarkExportContent.Warning
                    exportContentValue = TextConverter.XmlToPlainText(remark.Warnings(warningTimeDescending.Key).Message.GetLocalization(Nothing), True)
                    ' The warning ID becomes the content ID, which validation and sending use to
                    ' address that warning.
                    exportContentId = warningTimeDescending.Key
                End If
            End If

        ElseIf remark.StartTime <= startDateTime AndAlso remark.CurrentEndTime >= startDateTime AndAlso
               remark.StatusUpdates.Any() Then

            ' Determine the latest status update time that is prior to fragmentStartDate
            Dim statusUpdateStartTimes As New Dictionary(Of Guid, Date)
            For Each currentStatusUpdate In remark.StatusUpdates
                If currentStatusUpdate.Value.Time.Type = StatusUpdateTime.TimeType.Date Then
                    statusUpdateStartTimes.Add(currentStatusUpdate.Value.ID, CType(currentStatusUpdate.Value.Time, StatusUpdateTimeDate).Value)
                Else
                    ' Status update offsets are added to the start time rather than subtracted.
                    statusUpdateStartTimes.Add(currentStatusUpdate.Value.ID, remark.StartTime.Add(New TimeSpan(0, CType(currentStatusUpdate.Value.Time, StatusUpdateTimeOffset).Value, 0)))
                End If
            Next
            ' Latest status update already due. Example: start 08:00, updates at +30 and +90, now
            ' 09:00 gives the 08:30 update. This branch is only reached when the message branch
            ' did not apply.
            Dim lastStatusUpdateTime = statusUpdateStartTimes.OrderByDescending(Function(statusUpdateStartTime) statusUpdateStartTime.Value).FirstOrDefault(Function(statusUpdateStartTime) startDateTime >= statusUpdateStartTime.Value)

            ' The update is skipped once a record for it lists every remark recipient, each
            ' checked by its own ID.
            If Not lastStatusUpdateTime.Key = Guid.Empty AndAlso Not remark.ExportedEmailFragments.Any(Function(exportedFragment) exportedFragment.Value.ContentType = RemarkExportContent.StatusUpdate AndAlso
                                                                                                                                  exportedFragment.Value.ContentId = lastStatusUpdateTime.Key AndAlso
                                                                                                                                  remark.EmailRecipients.All(Function(emailRecipient) exportedFragment.Value.Recipients.ContainsKey(emailRecipient.Value.ID))) Then
                For Each remarkEmailRecipient In remark.EmailRecipients
                    If TypeOf remarkEmailRecipient.Value Is EmailAddressGroup Then
                        Dim groupRecipient As EmailAddressGroup = remarkEmailRecipient.Value
                        selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                                 .Recipient = remarkEmailRecipient.Value,
                                                 .IsSelected = groupRecipient.Addresses.Any(Function(currentRecipient) ShouldPreselectForFragmentStatusUpdate(remark, lastStatusUpdateTime.Key, currentRecipient.Value))})
                    Else
                        selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                                 .Recipient = remarkEmailRecipient.Value,
                                                 .IsSelected = ShouldPreselectForFragmentStatusUpdate(remark, lastStatusUpdateTime.Key, remarkEmailRecipient.Value)})
                    End If
                Next

                ' Update selection state
                If selectableRecipients.Any(Function(recipient) recipient.Value.IsSelected) Then
                    exportContent = RemarkExportContent.StatusUpdate
                    exportContentValue = TextConverter.XmlToPlainText(remark.StatusUpdates(lastStatusUpdateTime.Key).Message.GetLocalization(Nothing), True)
                    exportContentId = lastStatusUpdateTime.Key
                End If
            End If

        ElseIf remark.CurrentEndTime <= startDateTime AndAlso
               remark.ResolveMessage IsNot Nothing AndAlso
               remark.TotalEndTime >= startDateTime Then
            ' Reached after the current end, within TotalEndTime and with a resolve message
            ' present.
            For Each remarkEmailRecipient In remark.EmailRecipients
                If TypeOf remarkEmailRecipient.Value Is EmailAddressGroup Then
                    Dim groupRecipient As EmailAddressGroup = remarkEmailRecipient.Value
                    selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                             .Recipient = remarkEmailRecipient.Value,
                                             .IsSelected = groupRecipient.Addresses.Any(Function(currentRecipient) ShouldPreselectForFragmentResolveMessage(remark, currentRecipient.Value))})
                Else
                    selectableRecipients.Add(remarkEmailRecipient.Key, New SelectableEmailRecipient With {
                                             .Recipient = remarkEmailRecipient.Value,
                                             .IsSelected = ShouldPreselectForFragmentResolveMessage(remark, remarkEmailRecipient.Value)})
                End If
            Next

            ' Update selection state
            If selectableRecipients.Any(Function(recipient) recipient.Value.IsSelected) Then
                exportContent = RemarkExportContent.ResolveMessage
                ' A resolve message without content gives empty text, which validation rejects as
                ' blank if the remark stays checked.
                exportContentValue = If(remark.ResolveMessage.Content IsNot Nothing, TextConverter.XmlToPlainText(remark.ResolveMessage.Content.GetLocalization(Nothing), True), String.Empty)
            End If
        End If

        ' Set success state
        remarkItem.Group = group
        ' The remark is checked for sending exactly when a default content was proposed, even when
        ' a stored entry supplies the row below.
        remarkItem.Checked = Not exportContent = RemarkExportContent.None

        ' Add remark row
        If _selectedRemarkExportContentPerRemark.ContainsKey(remark.Id) Then
            ' Use customized values
            With _selectedRemarkExportContentPerRemark(remark.Id)
                ' An entry already in the mapping, from an earlier rebuild of this dialog, keeps
                ' the user's choices over the defaults.
                UpdateRemarkRow(remarkItem, remark, .SelectedText, .SelectedRemarkExportContent, .ContentId, .SelectableRecipients)
            End With
        Else
            ' Use determined default values
            If Not exportContent = RemarkExportContent.None Then
                UpdateRemarkRow(remarkItem, remark, exportContentValue, exportContent, exportContentId, selectableRecipients)
            Else
                ' Without a proposal, the four-argument overload builds all-unselected recipients
                ' from the remark.
                UpdateRemarkRow(remarkItem, remark, Nothing, RemarkExportContent.None)
            End If
        End If

        Return remarkItem
    End Function

    ''' <summary>
    ''' Redraws a row from a stored choice, passing its recipients dictionary through unchanged.
    ''' </summary>
    Private Sub UpdateRemarkRow(ByVal item As ListViewItem, ByVal selectedExportFragment As SelectedRemarkFragmentExport)
        Dim remark As Remark = item.Tag
        UpdateRemarkRow(item, remark, selectedExportFragment.SelectedText, selectedExportFragment.SelectedRemarkExportContent, selectedExportFragment.ContentId, selectedExportFragment.SelectableRecipients)
    End Sub

    Private Sub UpdateRemarkRow(ByVal item As ListViewItem, ByVal selectedText As String, ByVal selectedType As RemarkExportContent)
        ' The remark is taken from the item's tag.
        UpdateRemarkRow(item, item.Tag, selectedText, selectedType)
    End Sub

    ''' <summary>
    ''' Warnings and status updates take their content ID from the grid's selected row object; other
    ''' kinds keep Guid.Empty. Recipients come from the existing mapping entry with their check
    ''' states. Without an entry, they are built unselected from the remark's recipients.
    ''' </summary>
    Private Sub UpdateRemarkRow(ByVal item As ListViewItem, ByVal remark As Remark, ByVal selectedText As String, ByVal selectedType As RemarkExportContent)
        ' Get selected remark fragmentId
        Dim contentId As Guid = Guid.Empty
        If selectedText IsNot Nothing Then
            Select Case selectedType
                Case RemarkExportContent.Warning
                    contentId = CType(dgvSelection.SelectedRows(0).Cells(clmObject.Index).Value, Warning).ID
                Case RemarkExportContent.StatusUpdate
                    contentId = CType(dgvSelection.SelectedRows(0).Cells(clmObject.Index).Value, StatusUpdate).ID
            End Select
        End If

        ' Get recipients
        Dim selectableRecipients As New Dictionary(Of Guid, SelectableEmailRecipient)
        If _selectedRemarkExportContentPerRemark.ContainsKey(remark.Id) Then
            ' Copying into a new dictionary means the new mapping entry no longer shares its
            ' recipient dictionary with the previous one.
            selectableRecipients.AddRange(_selectedRemarkExportContentPerRemark(remark.Id).SelectableRecipients)
        Else
            For Each remarkRecipient In remark.EmailRecipients.Values
                selectableRecipients.Add(remarkRecipient.ID, New SelectableEmailRecipient With {.IsSelected = False, .Recipient = remarkRecipient})
            Next
        End If

        ' Update remark row using given information
        UpdateRemarkRow(item, remark, selectedText, selectedType, contentId, selectableRecipients)
    End Sub

    ''' <summary>
    ''' Last overload of the chain. Writes text, icon, tag and the recipients, content and
    ''' modification-date columns, then replaces the remark's mapping entry, so every redraw also
    ''' records the choice.
    ''' </summary>
    Private Sub UpdateRemarkRow(ByVal item As ListViewItem, ByVal remark As RemarkBase, ByVal selectedText As String, ByVal selectedType As RemarkExportContent, ByVal selectedContentId As Guid, ByVal recipients As Dictionary(Of Guid, SelectableEmailRecipient))
        ' Clear old content
        item.SubItems.Clear()

        ' Add column text
        item.Text = remark.Reason.Default

        ' Add remark row image
        item.ImageKey = If(selectedType = RemarkExportContent.None OrElse selectedType = RemarkExportContent.Message, remark.Type.ToString, selectedType.ToString)

        ' Add remark row tag
        item.Tag = remark

        ' Add Recipients
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, GetEmailRecipients(recipients.Values)))

        ' Add selected content
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, If(selectedText IsNot Nothing, selectedText, String.Empty)))

        ' Add remark row modificationDate
        Dim modificationDateItem As New ListViewItem.ListViewSubItem(item, remark.ModificationDate.ToLiteralDateTime)
        ' The raw date sits in the tag beside its display text.
        modificationDateItem.Tag = remark.ModificationDate
        item.SubItems.Add(modificationDateItem)

        ' Update export mapping
        UpdateRemarkExportMapping(remark.Id, selectedContentId, selectedType, selectedText, recipients)
    End Sub
#End Region

#Region "Recipient Management"
    ''' <summary>
    ''' Adds pool entries chosen in the browser to the selected remark. Entries already listed are
    ''' only selected, while new ones get a row and a checked mapping entry. Existing mapping
    ''' entries keep their check state.
    ''' </summary>
    Private Sub AddEmailRecipient()
        ' Show pool browser
        Dim PoolBrowser As New frmPoolBrowser(frmPoolBrowser.PoolType.EmailAddress)
        If PoolBrowser.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Add all selected recipients
            For Each selectedRecipient In PoolBrowser.SelectedEmailEntities
                ' Items are looked up by name, which UpdateRecipientRow sets to the recipient ID
                ' string.
                If lvwRecipients.Items(selectedRecipient.ID.ToString) Is Nothing Then
                    ' Add recipient row
                    Dim recipientRow As ListViewItem = CreateRecipientRow(selectedRecipient)
                    lvwRecipients.Items.Add(recipientRow)
                    recipientRow.Selected = True
                Else
                    lvwRecipients.Items(selectedRecipient.ID.ToString()).Selected = True
                End If

                If Not _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.ContainsKey(selectedRecipient.ID) Then
                    _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients(selectedRecipient.ID) = New SelectableEmailRecipient With {
                        .Recipient = selectedRecipient,
                        .IsSelected = True}
                End If
            Next


            ' Update remark
            UpdateRemarkRow(lvwRemarks.SelectedItems(0), _selectedRemarkExportContentPerRemark(_selectedRemark.Id))
        End If
    End Sub

    ''' <summary>
    ''' Asks once for all selected recipients, naming the first. Each is then removed from the
    ''' mapping and the list by the ID held in the item name. The remark row is redrawn even when
    ''' nothing was removed.
    ''' </summary>
    Private Sub RemoveEmailRecipients()
        If lvwRecipients.SelectedItems.Count > 0 Then
            ' Confirm remove of current issue.
            Dim entryName As String
            If TypeOf lvwRecipients.SelectedItems(0).Tag Is EmailAddress Then
                entryName = CType(lvwRecipients.SelectedItems(0).Tag, EmailAddress).Value
            Else
                entryName = CType(lvwRecipients.SelectedItems(0).Tag, EmailPoolEntity).Name
            End If

            Dim result As Windows.Forms.DialogResult = (New frmEntryConfirmation(lvwRecipients.SelectedItems.Count, entryName, Nothing)).ShowDialog()

            If result = Windows.Forms.DialogResult.OK Then
                ' Remove recipients one by one
                For Each itemToRemove As ListViewItem In lvwRecipients.SelectedItems
                    ' Parses back the ID string written into the item name by UpdateRecipientRow.
                    Dim recipientId As Guid = New Guid(itemToRemove.Name)

                    ' Remove from stored recipient selection
                    If _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.ContainsKey(recipientId) Then
                        _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.Remove(recipientId)
                    End If

                    ' Remove row
                    lvwRecipients.Items(recipientId.ToString).Remove()
                Next
            End If
        End If

        ' Update remark
        UpdateRemarkRow(lvwRemarks.SelectedItems(0), _selectedRemarkExportContentPerRemark(_selectedRemark.Id))
    End Sub
#End Region

    ''' <summary>
    ''' The first checked button wins; none checked gives None.
    ''' </summary>
    Private Function GetSelectedRemarkExportContent() As RemarkExportContent
        If rdbRemark.Checked Then
            Return RemarkExportContent.Message
        ElseIf rdbWarning.Checked Then
            Return RemarkExportContent.Warning
        ElseIf rdbStatusUpdate.Checked Then
            Return RemarkExportContent.StatusUpdate
        ElseIf rdbResolveMessage.Checked Then
            Return RemarkExportContent.ResolveMessage
        Else
            Return RemarkExportContent.None
        End If
    End Function

    ''' <summary>
    ''' Handlers that index the mapping by the selected remark test _selectedRemark for Nothing, as
    ''' lvwRecipients_CheckedChanged does.
    ''' </summary>
    Private Sub ClearSelectedRemark()
        ' Hide content selection
        SetContentSelectionVisibility(False)

        ' Reset current selected remark
        _selectedRemark = Nothing
    End Sub

    Private Sub SetContentSelectionVisibility(ByVal contentSelectionVisibility As Boolean)
        ' Assigns only on change, so repeated calls leave the panel's layout untouched.
        If Not tlpContentSelection.Visible = contentSelectionVisibility Then
            tlpContentSelection.Visible = contentSelectionVisibility
        End If
    End Sub

    ''' <summary>
    ''' Lists the selected recipients by address or group name, sorted, after their count. Example:
    ''' b@x and a@x selected give '[2] a@x; b@x'. With none selected the result is an empty string.
    ''' </summary>
    Private Function GetEmailRecipients(ByVal selectableRecipients As IEnumerable(Of SelectableEmailRecipient)) As String
        ' Get selected recipients
        Dim content As New List(Of String)
        For Each selectedRecipient As SelectableEmailRecipient In selectableRecipients
            If selectedRecipient.IsSelected Then
                If TypeOf selectedRecipient.Recipient Is EmailAddress Then
                    content.Add(CType(selectedRecipient.Recipient, EmailAddress).Value)
                Else
                    content.Add(selectedRecipient.Recipient.Name)
                End If
            End If
        Next

        ' Format content text
        If Not content.Any Then
            Return String.Empty
        Else
            Return String.Format("[{0}] {1}", content.Count, String.Join("; ", content.OrderBy(Function(item) item)))
        End If
    End Function

    Private Sub UpdateRemarkExportMapping(ByVal remarkId As Guid, ByVal contentId As Guid, ByVal contentType As RemarkExportContent, ByVal contentValue As String, ByVal selectableRecipients As Dictionary(Of Guid, SelectableEmailRecipient))
        Dim exportedContent As New SelectedRemarkFragmentExport With {
            .SelectedRemarkExportContent = contentType,
            .SelectedText = contentValue,
            .ContentId = contentId,
            .SelectableRecipients = selectableRecipients}

        ' The entry is replaced whole because a structure read from the dictionary is a copy; a
        ' missing key is added.
        _selectedRemarkExportContentPerRemark.Item(remarkId) = exportedContent
    End Sub

    Private Sub UpdateRecipientSelectionState(ByVal remarkId As Guid, ByVal recipient As EmailPoolEntity, ByVal selectionState As Boolean)
        Dim selectableRecipient As New SelectableEmailRecipient With {.IsSelected = selectionState, .Recipient = recipient}

        ' A new structure value is written, since changing IsSelected on a copy would not reach
        ' the dictionary; a recipient not yet present is added.
        _selectedRemarkExportContentPerRemark(remarkId).SelectableRecipients(recipient.ID) = selectableRecipient
    End Sub

    Private Sub OnPreviewCreationCompleted()
        ' Process.Start with a file path opens it with the program associated with HTML files; a
        ' callout then informs the user.
        Process.Start(_emailPreviewFilePath)
        _cp.Show(Me, My.Resources.frmEmailRecipientsSelector_PreviewInfo_Title, My.Resources.frmEmailRecipientsSelector_PreviewInfo_Message, True)
    End Sub
#End Region

#Region "Fields"
    ''' <summary>
    ''' Callout used for validation messages and the preview notice.
    ''' </summary>
    Private _cp As New CalloutProvider(True)
    Private ReadOnly _remarks As Dictionary(Of Guid, Remark)
    ''' <summary>
    ''' Per-remark choices keyed by remark ID. CreateRemarkRow fills an entry for every listed
    ''' remark, and most handlers index it without checking for the key.
    ''' </summary>
    Private ReadOnly _selectedRemarkExportContentPerRemark As New Dictionary(Of Guid, SelectedRemarkFragmentExport)
    ''' <summary>
    ''' Remark shown in the content panel; Nothing while none is selected.
    ''' </summary>
    Private _selectedRemark As Remark
    ''' <summary>
    ''' Single fixed file under the user's roaming application data folder that each preview writes
    ''' to.
    ''' </summary>
    Private ReadOnly _emailPreviewFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\CYSAREX AG\PRIRADEX-aws\Admin\priradex.aws.admin.email.preview.html"
#End Region

End Class
