' Lets the user decide, for each remark, which content to send (the remark message, one warning,
' one status update or the resolve message) and which email or Microsoft Teams recipients get it,
' then sends the checked remarks. Loading and sending follow the same pattern: a worker task does
' the slow work while a modal loading form blocks the UI, and the result comes back to the UI
' thread through Invoke, where the completion handler closes the loading form. The per-remark
' choices live in _selectedRemarkExportContentPerRemark, keyed by remark id. The remark list, the
' content grid, the radio buttons and the recipient list all read and update the entry of the
' currently selected remark. Sending first validates every checked remark and ends by setting
' DialogResult from the outcome.
#Region "Imports"

Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.aws.Admin.Core.Export.Remark.HTML
Imports PRIRADEX.Utils.UI.Forms

#End Region ' Imports

Partial Public Class frmExternalRecipientsContentSelector
    Inherits Form

#Region "Non-public Fields"

    Private ReadOnly _cp As New CalloutProvider(False)

    ''' <summary>
    ''' The path is built once under the roaming application data folder, and every email preview
    ''' from tmiPreview_Click targets this same file.
    ''' </summary>
    Private ReadOnly _emailPreviewFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\CYSAREX AG\PRIRADEX-aws\Admin\priradex.aws.admin.email.preview.html"

    ''' <summary>
    ''' Keyed by remark Id and cleared on every reload. The indexer lookups in the selection,
    ''' preview and validation code expect an entry for every listed remark and throw
    ''' KeyNotFoundException if one is missing.
    ''' </summary>
    Private _selectedRemarkExportContentPerRemark As Dictionary(Of Guid, SelectedRemarkFragmentExport) = New Dictionary(Of Guid, SelectedRemarkFragmentExport)

#End Region ' Non-public Fields

#Region "Public Properties"

    ''' <summary>
    ''' Read only by the Load handler, so it must be set before the form is shown.
    ''' </summary>
    Public Property ShowReloadedMessage As Boolean = False

#End Region ' Public Properties

#Region "Ctor"

    ''' <summary>
    ''' _remarks must be assigned before SetupUI, which reads it. The Teams preview flag is captured
    ''' once here, so later settings changes do not reach lvwRecipients_SelectedIndexChanged,
    ''' although tmiPreview_Click re-reads the setting on every click.
    ''' </summary>
    Friend Sub New(ByVal remarks As Dictionary(Of Guid, Remark))
        InitializeComponent()

        _remarks = remarks
        _isTeamsPreviewConfigured = (Settings.Instance.MicrosoftTeamsSettings.PreviewChannel IsNot Nothing)
        SetupUI()
    End Sub

#End Region ' Ctor

#Region "Private Methods"

    Private Sub frmExternalRecipientsContentSelector_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The data-changed notice is shown before loading starts, so it is already up while the
        ' loading form blocks.
        If ShowReloadedMessage Then
            _cp.Show(Me, My.Resources.Common_DataChangedTitle, My.Resources.frmExternalRecipientsContentSelector_IsValidUserInput_DataChanged, False)
        End If
        UpdateDialogValuesAsync()
    End Sub

    ''' <summary>
    ''' The method blocks in _loadingForm.ShowDialog until UpdateDialogValuesAsyncCompleted closes
    ''' the loading form. The Invoke from the worker is processed by that modal message loop.
    ''' </summary>
    Private Sub UpdateDialogValuesAsync()
        _loadingForm = New frmLoading(Me) With {.Text = My.Resources.Common_Message_LoadingData}

        ' Send stays disabled until the load succeeds. Only the success branch of the completion
        ' handler enables it again.
        btnSend.Enabled = False
        _selectedRemarkExportContentPerRemark.Clear()
        ' Earlier per-remark choices and the current remark selection are dropped, so nothing
        ' stale survives a reload.
        ClearSelectedRemark()

        Task.Run(
            Sub()
                Try
                    ' Groups remark ids by remark group. For example, remarks A and B in group G1
                    ' and C in group G2 give {G1: {A, B}, G2: {C}}.
                    Dim remarkFragmentIdsPerRemarkGroup = New Dictionary(Of Guid, HashSet(Of Guid))()
                    For Each currentRemark In _remarks.Values
                        Dim remarkGroupId As Guid = currentRemark.RemarkGroup.ID
                        If Not remarkFragmentIdsPerRemarkGroup.ContainsKey(remarkGroupId) Then
                            remarkFragmentIdsPerRemarkGroup.Add(remarkGroupId, New HashSet(Of Guid))
                        End If
                        remarkFragmentIdsPerRemarkGroup(key:=remarkGroupId).Add(currentRemark.Id)
                    Next
                    ' This field is assigned on the worker thread and read on the UI thread only
                    ' after the Invoke below has run.
                    _exportedExternalFragmentsDataPerRemarkGroup = ExportedRemarkFragments.GetExportedRemarkFragmentsPerRemarkGroup(remarkFragmentIdsPerRemarkGroup)

                    ' The Nothing is wrapped in an object array so the completion handler receives
                    ' a single null argument, meaning success.
                    Invoke(New Action(Of Exception)(AddressOf UpdateDialogValuesAsyncCompleted), New Object() {Nothing})
                Catch ex As Exception
                    ' Any exception from the grouping or the fetch is handed to the UI thread
                    ' instead of being lost on the worker.
                    Invoke(New Action(Of Exception)(AddressOf UpdateDialogValuesAsyncCompleted), ex)
                End Try
            End Sub)

        _loadingForm.ShowDialog()
        ' Reset once the modal loop has ended, so no closed form is reused.
        _loadingForm = Nothing
    End Sub

    Private Sub UpdateDialogValuesAsyncCompleted(Optional ByVal ex As Exception = Nothing)
        _loadingForm.Close()
        If ex IsNot Nothing Then
            ' The exception is logged and shown, and Send stays disabled, so there is no usable
            ' data to send.
            Logger.Instance.Log(ex, "4AF6")

            ErrorDialog.ShowError(ex)
        Else
            btnSend.Enabled = True
            UpdateDialogValues()
            ' Saved sorting is restored only after the lists are filled. Without saved settings,
            ' remarks sort by last modified, newest first, and recipients sort by recipient
            ' ascending.
            lvwRemarks.RestoreSortingSettings(My.Settings.NotifyExternalRecipientsRemarkSortingColumnSettings, clmRemarkLastModified.Index, SortOrder.Descending)
            lvwRecipients.RestoreSortingSettings(My.Settings.NotifyExternalRecipientsRecipientSortingColumnSettings, clmRecipient.Index, SortOrder.Ascending)
        End If
    End Sub

    Private Sub frmExternalRecipientsContentSelector_Closing() Handles Me.Closing
        ' Column layouts are saved however the dialog closes.
        SaveColumnSettings()
    End Sub

#End Region ' Private Methods

#Region "Methods - ContentSelection Panel - ContentFragments DataGridView - Dropdown State Radio Buttons"

    Private Sub rdbRemark_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbRemark.CheckedChanged
        ' The message list is filled only once the grid has columns.
        If rdbRemark.Checked AndAlso dgvSelection.ColumnCount > 0 Then FillMessageList()
    End Sub

    Private Sub rdbWarning_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbWarning.CheckedChanged
        If rdbWarning.Checked Then FillWarningsList()
    End Sub

    Private Sub rdbStatusUpdate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbStatusUpdate.CheckedChanged
        If rdbStatusUpdate.Checked Then FillStatusUpdateList()
    End Sub

    Private Sub rdbResolveMessage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbResolveMessage.CheckedChanged
        If rdbResolveMessage.Checked Then FillResolveMessageList()
    End Sub

    Private Sub dgvSelection_ItemSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvSelection.SelectionChanged
        ' Acts only when exactly one remark and exactly one content row are selected. The row's
        ' message text is written to the remark row, and each recipient row is then redrawn from
        ' its Tag.
        If lvwRemarks.SelectedItems.Count = 1 AndAlso dgvSelection.SelectedRows.Count = 1 Then
            UpdateRemarkRow(lvwRemarks.SelectedItems(0), DirectCast(dgvSelection.SelectedRows(0).Cells(clmMessage.Index).Value, String), GetSelectedRemarkExportContent())
            For Each lvwRecipient As ListViewItem In lvwRecipients.Items
                UpdateRecipientRow(lvwRecipient, lvwRecipient.Tag)
            Next
        End If
    End Sub

#End Region ' Methods - ContentSelection Panel - ContentFragments DataGridView - Dropdown State Radio Buttons

#Region "Methods - Send"

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
        SendAsync()
    End Sub

    Private Sub SendAsync()
        ' When the grid holds a single row, it is selected automatically, so the only available
        ' content counts as chosen before validation.
        If dgvSelection.RowCount = 1 Then dgvSelection.Rows(0).Selected = True
        ' Nothing is sent unless every checked remark passes validation; an invalid remark is
        ' selected and explained instead.
        If IsValidUserInput() Then
            _loadingForm = New frmLoading(Me) With {.Text = My.Resources.Common_Message_LoadingData}
            btnSend.Enabled = False

            ' Created empty here and passed to the worker together with the grouped ids.
            Dim exportContent As New List(Of frmExternalRecipientsProcessor.ExportContent)

            Dim remarkFragmentIdsPerRemarkGroup = New Dictionary(Of Guid, HashSet(Of Guid))()
            ' Only checked remarks are collected, grouped by remark group the same way as during
            ' loading.
            For Each item As ListViewItem In lvwRemarks.Items
                If item.Checked Then
                    Dim currentRemark As Remark = item.Tag
                    Dim remarkGroupId As Guid = currentRemark.RemarkGroup.ID
                    If Not remarkFragmentIdsPerRemarkGroup.ContainsKey(remarkGroupId) Then
                        remarkFragmentIdsPerRemarkGroup.Add(remarkGroupId, New HashSet(Of Guid))
                    End If
                    remarkFragmentIdsPerRemarkGroup(key:=remarkGroupId).Add(currentRemark.Id)
                End If
            Next

            Task.Run(
                Sub()
                    SendExportProcessor(remarkFragmentIdsPerRemarkGroup, exportContent)
                End Sub)
            ' Blocks until SendAsyncCompleted closes the loading form from the UI thread.
            _loadingForm.ShowDialog()
            _loadingForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' When called from a non-UI thread, the method re-invokes itself on the UI thread. It then
    ''' shows the processor modally with this form as owner and records whether the processor
    ''' reported errors.
    ''' </summary>
    Private Sub ShowRecipientNotifier(ByVal exportContent As List(Of frmExternalRecipientsProcessor.ExportContent))
        If InvokeRequired Then
            Invoke(New Action(Of List(Of frmExternalRecipientsProcessor.ExportContent))(AddressOf ShowRecipientNotifier), exportContent)
        Else
            Dim frm As New frmExternalRecipientsProcessor(exportContent, _exportedExternalFragmentsDataPerRemarkGroup)
            frm.ShowDialog(Me)
            _hasErrorWhileNotifyingExternalRecipients = frm.ErrorsExisting
        End If
    End Sub


    ''' <summary>
    ''' An exception is logged and shown, and the dialog stays open. Changed data closes it with
    ''' Retry; otherwise it closes with OK only when the processor reported no errors. Setting
    ''' DialogResult is what closes the modal form.
    ''' </summary>
    Private Sub SendAsyncCompleted(ByVal hasChanges As Boolean, ByVal exportContent As List(Of frmExternalRecipientsProcessor.ExportContent), Optional ByVal ex As Exception = Nothing)
        _loadingForm.Close()
        btnSend.Enabled = True

        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "5792")

            ErrorDialog.ShowError(ex)
        ElseIf hasChanges Then
            DialogResult = System.Windows.Forms.DialogResult.Retry
        ElseIf Not _hasErrorWhileNotifyingExternalRecipients Then
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region ' Methods - Send

#Region "Methods - Email Warning Banner"

    Private Sub lnkIncompleteEmailSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkIncompleteEmailSettings.LinkClicked
        Dim frm As New frmSettings(frmSettings.SettingsTab.Email)
        frm.ShowDialog(Me)

        ' Passes Nothing, as SetupUI does, instead of the explicit False the close button uses.
        UpdateIncompleteEmailSettingsBannerVisibility(Nothing)
    End Sub

    Private Sub pbxClose_Click(sender As Object, e As EventArgs) Handles pbxClose.Click
        UpdateIncompleteEmailSettingsBannerVisibility(False)
    End Sub

#End Region ' Methods - Email Warning Banner

#Region "Methods - lvwRemarks"

    ''' <summary>
    ''' Selecting the item raises SelectedIndexChanged, which loads that remark's content and
    ''' recipients into the panel.
    ''' </summary>
    Private Sub lvwRemarks_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles lvwRemarks.ItemCheck
        ' Make sure user cannot change the state of a non-selected remark by checking its corresp. CheckBox:
        lvwRemarks.Items(e.Index).Selected = True
    End Sub

    Private Sub lvwRemarks_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwRemarks.SelectedIndexChanged
        ' An empty selection is not cleared at once. A ListView usually passes through an empty
        ' selection when moving from one item to another, and the timer is stopped below as soon
        ' as a new item is selected.
        If lvwRemarks.SelectedItems.Count = 0 Then
            tmrDeselectionDelay.Start()
        Else
            tmrDeselectionDelay.Stop()

            SetContentSelectionVisibility(True)

            Dim lvwRemarkItem As ListViewItem = lvwRemarks.SelectedItems(0)
            Dim currentRemark As Remark = lvwRemarkItem.Tag
            ' The panel is rebuilt only when the selection moves to a different remark;
            ' reselecting the same remark keeps the current state.
            If _selectedRemark Is Nothing OrElse Not _selectedRemark.Equals(currentRemark) Then
                _selectedRemark = currentRemark

                lblSelectionTitle.Text = String.Format(My.Resources.frmExternalRecipientsContentSelector_SelectionArea_Title, _selectedRemark.Reason.Default)
                ' Each content radio button is shown only when the remark has content of that
                ' kind.
                rdbWarning.Visible = _selectedRemark.Warnings.Count > 0
                rdbStatusUpdate.Visible = _selectedRemark.StatusUpdates.Count > 0
                rdbResolveMessage.Visible = _selectedRemark.ResolveMessage IsNot Nothing

                Dim fragmentExport As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(_selectedRemark.Id)
                ' The recipient list is refreshed for the new remark before its content choice is
                ' restored.
                UpdateRecipientList()

                ' Restores this remark's stored content choice. Setting Checked raises the radio's
                ' handler only if the state changes. The explicit Fill call then runs again with
                ' the stored ContentId, so the stored warning or status update is the one
                ' selected.
                Select Case fragmentExport.SelectedRemarkExportContent
                    Case RemarkExportContent.Warning
                        rdbWarning.Checked = True
                        FillWarningsList(fragmentExport.ContentId)

                    Case RemarkExportContent.StatusUpdate
                        rdbStatusUpdate.Checked = True
                        FillStatusUpdateList(fragmentExport.ContentId)

                    Case RemarkExportContent.ResolveMessage
                        rdbResolveMessage.Checked = True
                        FillResolveMessageList()

                    Case RemarkExportContent.Message
                        rdbRemark.Checked = True
                        FillMessageList()

                    ' No content has been chosen yet, so every radio is cleared and the grid is
                    ' emptied and hidden.
                    Case Else
                        rdbWarning.Checked = False
                        rdbRemark.Checked = False
                        rdbStatusUpdate.Checked = False
                        rdbResolveMessage.Checked = False
                        dgvSelection.ClearRows()

                        dgvSelection.Visible = False
                End Select

                ' Writes the grid's selected message text into the remark row, or an empty string
                ' when no single row is selected.
                UpdateRemarkRow(lvwRemarkItem, If(dgvSelection.SelectedRows.Count = 1, DirectCast(dgvSelection.SelectedRows(0).Cells(clmMessage.Index).Value, String), String.Empty), GetSelectedRemarkExportContent())
            End If
        End If
    End Sub

    Private Sub lvwRemarks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwRemarks.ColumnClick
        ' Every header click sorts ascending by that column; clicking again does not reverse the
        ' order.
        lvwRemarks.Sort(e.Column, SortOrder.Ascending)
    End Sub

#End Region ' Methods - lvwRemarks

#Region "Methods - lvwRecipients"

    ' Add Recipient(s):
    Private Sub tmiAddEmailRecipient_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tmiAddEmailRecipient.Click
        AddRecipient(ExternalRecipientType.Email)
    End Sub

    Private Sub tmiAddMicrosoftTeamsRecipient_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tmiAddMicrosoftTeamsRecipient.Click
        AddRecipient(ExternalRecipientType.MicrosoftTeams)
    End Sub

    Private Sub tmiRemoveRecipient_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tmiRemoveRecipient.Click
        RemoveRecipients()
    End Sub

    Private Sub tmiPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tmiPreview.Click
        Try
            ' A preview needs exactly one selected recipient.
            If lvwRecipients.SelectedItems.Count <> 1 Then Return
            Dim item As ListViewItem = lvwRecipients.SelectedItems(0)
            Dim contextLanguage As Globalization.CultureInfo = Nothing
            Dim contextTimeZone As TimeZoneInfo = Nothing
            Dim fragmentExport As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(_selectedRemark.Id)

            If TypeOf item.Tag Is EmailPoolEntity Then
                Dim poolEntity As EmailPoolEntity = item.Tag
                ' Only a single email address supplies a language and time zone; groups leave both
                ' as Nothing.
                If TypeOf poolEntity Is EmailAddress Then
                    Dim address As EmailAddress = poolEntity
                    contextLanguage = address.Language
                    contextTimeZone = address.Timezone
                End If
                ' The HTML is written to the fixed preview path, and OnPreviewCreationCompleted is
                ' passed in as the completion callback.
                Dim exporter As New HtmlFileExport(_emailPreviewFilePath, AddressOf OnPreviewCreationCompleted)
                exporter.Export(_selectedRemark, fragmentExport.SelectedRemarkExportContent, fragmentExport.ContentId, contextLanguage, contextTimeZone, Nothing)
            ElseIf TypeOf item.Tag Is MicrosoftTeamsPoolEntity Then
                ' The setting is read at click time, so this also covers a preview channel removed
                ' after the dialog opened.
                If Settings.Instance.MicrosoftTeamsSettings.PreviewChannel Is Nothing Then
                    MessageBox.Show(My.Resources.frmExternalRecipientsContentSelector_NoMicrosoftTeamsPreviewChannel,
                                    My.Resources.Common_ProductName,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)

                Else
                    Dim exporter As New frmMicrosoftTeamsPreview(Settings.Instance.MicrosoftTeamsSettings.PreviewChannel, _selectedRemark, fragmentExport.SelectedRemarkExportContent, fragmentExport.ContentId)
                    exporter.ShowDialog()
                End If
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "2AF4")
            ErrorDialog.ShowError(ex)
        End Try
    End Sub

    Private Sub tmiDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tmiDetails.Click
        ' Uses the first selected recipient. Details are opened by the concrete recipient type;
        ' any other tag type opens nothing.
        If lvwRecipients.SelectedItems.Count = 0 Then Return
        Dim recipient = lvwRecipients.SelectedItems(0).Tag
        If TypeOf recipient Is EmailAddress Then
            Dim frmEmailAddressDetails As New frmEmailAddressDetails()
            frmEmailAddressDetails.EmailAddress = DirectCast(recipient, EmailAddress)
            frmEmailAddressDetails.ShowDialog()
        ElseIf TypeOf recipient Is EmailAddressGroup Then
            Dim frmEmailAddressGroupDetails As New frmEmailAddressGroupDetails()
            frmEmailAddressGroupDetails.EmailAddressGroup = DirectCast(recipient, EmailAddressGroup)
            frmEmailAddressGroupDetails.ShowDialog()
        ElseIf TypeOf recipient Is MicrosoftTeamsChannel Then
            Dim frmMicrosoftTeamsChannelDetails As New frmMicrosoftTeamsChannelDetails(DirectCast(recipient, MicrosoftTeamsChannel))
            frmMicrosoftTeamsChannelDetails.ShowDialog()
        ElseIf TypeOf recipient Is MicrosoftTeamsGroup Then
            Dim frmMicrosoftTeamsGroupDetails As New frmMicrosoftTeamsGroupDetails(DirectCast(recipient, MicrosoftTeamsGroup))
            frmMicrosoftTeamsGroupDetails.ShowDialog()
        End If
    End Sub

    Private Sub lvwRecipients_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwRecipients.SelectedIndexChanged
        ' Preview needs exactly one selected item. Only a MicrosoftTeamsChannel tag is also
        ' checked against the preview flag captured in the constructor.
        tmiPreview.Enabled = (lvwRecipients.SelectedItems.Count = 1 AndAlso
                              (TypeOf lvwRecipients.SelectedItems(0).Tag IsNot MicrosoftTeamsChannel OrElse
                               _isTeamsPreviewConfigured))
        tmiDetails.Enabled = (lvwRecipients.SelectedItems.Count = 1)
        ' Removal works on any number of selected recipients.
        tmiRemoveRecipient.Enabled = (lvwRecipients.SelectedItems.Count > 0)
    End Sub

    Private Sub lvwRecipients_CheckedChanged(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles lvwRecipients.ItemChecked
        ' Check changes are ignored while no remark is selected, because the state is stored per
        ' remark.
        If _selectedRemark Is Nothing Then Return
        Dim entity As IObjectIdentity
        Dim recipientKind As ExternalRecipientType
        If TypeOf e.Item.Tag Is EmailPoolEntity Then
            entity = DirectCast(e.Item.Tag, EmailPoolEntity)
            recipientKind = ExternalRecipientType.Email
        ElseIf TypeOf e.Item.Tag Is MicrosoftTeamsPoolEntity Then
            entity = DirectCast(e.Item.Tag, MicrosoftTeamsPoolEntity)
            recipientKind = ExternalRecipientType.MicrosoftTeams
        Else
            ' A tag that is neither an email nor a Teams pool entity is an unexpected case and
            ' throws.
            Throw New NotImplementedException()
        End If

        ' Records the checked state under the current remark's id, so each remark keeps its own
        ' recipient selection.
        UpdateRecipientSelectionState(_selectedRemark.Id, entity, recipientKind, e.Item.Checked)

        ' Expects lvwRemarks to have a selected item, because the remark row is redrawn from this
        ' remark's stored choice.
        UpdateRemarkRow(lvwRemarks.SelectedItems(0), _selectedRemarkExportContentPerRemark(_selectedRemark.Id))
    End Sub

#End Region ' Methods - lvwRecipients

#Region "Methods - tmrDeselectionDelay"

    Private Sub tmrDeselectionDelay_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrDeselectionDelay.Tick
        ' Stopping first makes the tick run once; it runs only if no new remark was selected
        ' during the delay.
        tmrDeselectionDelay.Stop()

        ClearSelectedRemark()
    End Sub

#End Region ' Methods - tmrDeselectionDelay

#Region "Methods - SetupUI"

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.EmailExport)

        imlRemarks.Images.Clear()
        ' Image keys are enum names, so GeneralMobile reuses the general icon. The export-content
        ' icons share this image list with the remark types.
        imlRemarks.Images.Add(RemarkType.General.ToString, My.Resources.RemarkTypeGeneralSmall)
        imlRemarks.Images.Add(RemarkType.ApplicationSpecific.ToString, My.Resources.RemarkTypeApplicationSpecificSmall)
        imlRemarks.Images.Add(RemarkType.GeneralMobile.ToString, My.Resources.RemarkTypeGeneralSmall)
        imlRemarks.Images.Add(RemarkExportContent.Warning.ToString(), My.Resources.RemarkTypeWarningSmall)
        imlRemarks.Images.Add(RemarkExportContent.StatusUpdate.ToString(), My.Resources.RemarkTypeUpdateSmall)
        imlRemarks.Images.Add(RemarkExportContent.ResolveMessage.ToString(), My.Resources.RemarkTypeResolveMessageSmall)

        imlRecipientTypes.Images.Clear()
        ' Recipient images are keyed by the full type name from GetType(...).ToString.
        imlRecipientTypes.Images.Add(GetType(EmailAddress).ToString, My.Resources.Email)
        imlRecipientTypes.Images.Add(GetType(EmailAddressGroup).ToString, My.Resources.EmailPackage)
        imlRecipientTypes.Images.Add(GetType(MicrosoftTeamsChannel).ToString, My.Resources.MicrosoftTeams)
        imlRecipientTypes.Images.Add(GetType(MicrosoftTeamsGroup).ToString, My.Resources.MicrosoftTeamsPackage)
        imlRecipientTypes.Images.Add(ImageKeyWarning, My.Resources.Warning)

        ' The "no remarks" label is shown only when the dialog received an empty dictionary.
        lblNoRemarks.Visible = (Not _remarks.Any())

        ' Saved grid columns are applied in their stored Order before the saved sort is restored.
        dgvSelection.RestoreColumnSettings(My.Settings.NotifyExternalRecipientsFragmentColumnSettings.OrderBy(Function(c) c.Order))
        dgvSelection.RestoreGridSort()

        ' The content panel stays hidden until a remark is selected.
        SetContentSelectionVisibility(False)

        UpdateIncompleteEmailSettingsBannerVisibility(Nothing)
    End Sub

#End Region ' Methods - SetupUI

#Region "Methods - UpdateDialogValues"

    Private Sub UpdateDialogValues()
        UpdateRemarksList()
    End Sub

    Private Sub UpdateRemarksList()
        lvwRemarks.Items.Clear()
        lvwRemarks.Groups.Clear()
        lvwRemarks.SelectedItems.Clear()

        For Each currentRemark As Remark In _remarks.Values
            ' A ListView group is created for the first remark of each remark group, keyed by the
            ' group ID string, and later remarks of that group join it.
            If lvwRemarks.Groups(currentRemark.RemarkGroup.ID.ToString) Is Nothing Then
                Dim groupItem As New ListViewGroup(currentRemark.RemarkGroup.ID.ToString, currentRemark.RemarkGroup.Name)
                lvwRemarks.Groups.Add(groupItem)
            End If
            Dim row As ListViewItem = CreateRemarkRow(currentRemark, lvwRemarks.Groups(currentRemark.RemarkGroup.ID.ToString))
            lvwRemarks.Items.Add(row)

            If _selectedRemark IsNot Nothing Then
                ' Re-select previously selected remark:
                If _selectedRemark.Id = currentRemark.Id Then
                    row.Selected = True
                End If
            End If
        Next

        If lvwRemarks.Items.Count = 1 Then
            ' Automatically select remark if there is only one relevant remark:
            lvwRemarks.Items(0).Selected = True
        ElseIf lvwRemarks.SelectedItems.Count = 1 Then
            ' Ensure selected remark is always visible:
            lvwRemarks.SelectedItems(0).EnsureVisible()
        ElseIf lvwRemarks.SelectedItems.Count = 0 Then
            ' Remark selection was deleted:
            ClearSelectedRemark()
        End If
    End Sub

#End Region ' Methods - UpdateDialogValues

#Region "Methods - IsValidUserInput"

    ''' <summary>
    ''' Stops at the first problem. It selects the offending remark, so the panel shows it, and
    ''' displays the message. A remark fails for empty or whitespace text, for a status update or
    ''' warning with no specific item chosen, or for having no selected recipient. Finding no
    ''' checked remark at all also fails.
    ''' </summary>
    Private Function IsValidUserInput(Optional ByVal ignoreWarnings As Boolean = False) As Boolean
        errProvider.Clear()
        Dim hasAnyCheckedRemark As Boolean = False
        For Each remarkItem As ListViewItem In lvwRemarks.Items
            If remarkItem.Checked Then
                hasAnyCheckedRemark = True
                Dim currentRemark As Remark = remarkItem.Tag
                ' Throws KeyNotFoundException if a checked remark has no stored choice.
                Dim fragmentExport As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(currentRemark.Id)

                Dim errorMsg As String = String.Empty
                If String.IsNullOrWhiteSpace(fragmentExport.SelectedText) Then
                    errorMsg = My.Resources.frmExternalRecipientsContentSelector_IsValidUserInput_NoContentDefined
                    _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMsg, False)
                    remarkItem.Selected = True

                    Return False
                Else
                    ' Only status updates and warnings need a specific ContentId. The message and
                    ' resolve message kinds are accepted without one.
                    Select Case _selectedRemarkExportContentPerRemark(currentRemark.Id).SelectedRemarkExportContent
                        Case RemarkExportContent.StatusUpdate
                            If fragmentExport.ContentId = Guid.Empty Then
                                errorMsg = My.Resources.frmExternalRecipientsContentSelector_IsValidUserInput_NoStatusUpdateSelected
                                remarkItem.Selected = True
                                ' The error icon is placed on the radio button of the content kind
                                ' that still needs a choice.
                                errProvider.SetError(rdbStatusUpdate, errorMsg)
                                _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMsg, False)

                                Return False
                            End If
                        Case RemarkExportContent.Warning
                            If fragmentExport.ContentId = Guid.Empty Then
                                errorMsg = My.Resources.frmExternalRecipientsContentSelector_IsValidUserInput_NoWarningSelected
                                remarkItem.Selected = True
                                errProvider.SetError(rdbWarning, errorMsg)
                                _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMsg, False)

                                Return False
                            End If
                    End Select

                End If

                ' At least one recipient must be marked selected for this remark.
                If Not _selectedRemarkExportContentPerRemark(currentRemark.Id).SelectableRecipients.Any(Function(selectableRecipient) selectableRecipient.Value.IsSelected) Then
                    errorMsg = My.Resources.frmExternalRecipientsContentSelector_IsValidUserInput_NoRecipientDefined
                    remarkItem.Selected = True
                    _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMsg, False)

                    Return False
                End If
            End If
        Next
        If Not hasAnyCheckedRemark Then
            _cp.Show(Me, My.Resources.Common_IncompleteInput, My.Resources.frmExternalRecipientsContentSelector_IsValidUserInput_NoRemarkSelectedForExport, False)

            Return False
        Else
            ' Clears any earlier validation message once the input passes.
            _cp.Hide()
            Return True
        End If
    End Function

#End Region ' Methods - IsValidUserInput

#Region "Methods - FragmentExportComboBox"

    ''' <summary>
    ''' The grid is refilled with one row holding the remark's message. The type column shows the
    ''' general icon only for RemarkType.General; every other type gets the application-specific
    ''' icon.
    ''' </summary>
    Private Sub FillMessageList()
        dgvSelection.ClearRows()
        If _selectedRemark.Type = RemarkType.General Then
            clmType.Image = My.Resources.RemarkTypeGeneralSmall
        Else
            clmType.Image = My.Resources.RemarkTypeApplicationSpecificSmall
        End If
        ' The time column is hidden in the message view.
        clmTime.Visible = False
        dgvSelection.Rows.Add(CreateMessageRow(_selectedRemark.Message))
        dgvSelection.RestoreGridSort()

        dgvSelection.Visible = True
    End Sub

    Private Function CreateMessageRow(ByVal message As MultilingualString) As DataGridViewRow
        Dim row As New DataGridViewRow()
        ' Cells are created from the grid's own columns, so the row matches the current column
        ' layout before it is filled.
        row.CreateCells(dgvSelection)
        EditMessageRow(row, message)

        Return row
    End Function

    Private Function EditMessageRow(ByVal row As DataGridViewRow, ByVal message As MultilingualString) As DataGridViewRow
        ' Delegates to the three-argument overload with Nothing as its last argument.
        Return EditMessageRow(row, message, Nothing)
    End Function

#End Region ' Methods - FragmentExportComboBox

End Class
