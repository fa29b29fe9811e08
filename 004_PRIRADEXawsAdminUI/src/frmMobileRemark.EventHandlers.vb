' Handles the events of the dialog that edits a mobile remark and routes each one to shared
' helpers of the partial class such as UpdateSaveButtonAction, RefreshImpactAsync, ApplyText and
' UpdateCurrentTranslations. The constructor keeps a Clone of the incoming remark, fixes the
' dialog in Modify mode, builds and fills the UI, and then either prepares the resolve workflow or
' shows a warning. Before anything reads the entered texts, handlers call
' UpdateCurrentTranslations(Nothing, False) so text typed in the current language is pushed into
' the multilingual fields first. Handlers that resolve variables or open translation dialogs
' commit the UI into a Copy of _remark, so they see unsaved edits without changing _remark itself.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Documents
Imports System.Windows.Threading
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Extensions
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms
Imports SWF = System.Windows.Forms

Partial Friend Class frmMobileRemark
    Inherits Form

#Region "Fields"

    ''' <summary>
    ''' Callout used to report link navigation failures; a successful navigation in either rich text
    ''' box hides it.
    ''' </summary>
    Private WithEvents _cp As New CalloutProvider(False)
    ''' <summary>
    ''' Starts as Local and is changed only by the two time-specification menu items, each of which
    ''' then calls UpdateRemarkTimeSpecificationControl.
    ''' </summary>
    Private _currentTimeSpecification As TimeSpecification = TimeSpecification.Local

    ''' <summary>
    ''' Clipboard taken from the main form, so its Context can reflect content copied elsewhere in
    ''' the application; the Status Updates tab reads that Context to decide whether pasting is
    ''' offered.
    ''' </summary>
    Private _clipboard As ClipboardManager = Main.MainForm.Clipboard
    ''' <summary>
    ''' Tag texts currently attached in the Tags tab; a tag label is removed from this collection by
    ''' its Text, so label text and collection entry must match.
    ''' </summary>
    Private _currentTags As New TagsCollection

#End Region

    ''' <summary>
    ''' Order matters: fields must be set before SetupUI and UpdateDialogValues read them, and the
    ''' resolve setup or warnings run last, on the filled UI.
    ''' </summary>
    Public Sub New(ByVal remark As MobileRemark, ByVal editOptions As RemarkEditOptions)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' set fields
        _remark = remark
        ' Keeps the remark's state as it was passed in, taken before any UI code runs against
        ' _remark.
        _initialRemark = _remark.Clone
        ' The flags are tested below: DoResolving switches to resolve mode, and the warnings
        ' appear only when the value is exactly None.
        _editOptions = editOptions

        ' set edit mode
        _editMode = EditMode.Modify

        ' setup UI
        SetupUI()

        ' update all UI values
        UpdateDialogValues()

        ' set correct mode for resolve message
        If _editOptions.HasFlag(RemarkEditOptions.DoResolving) Then
            ' When DoResolving is set, neither warning below is considered.
            SetupForResolve()
        Else
            ' Any flag other than None suppresses both warnings, and the early-resolved case wins
            ' over published-once. Example: end time 18:00 and a resolve message with a specific
            ' start at 15:00 shows the early-resolved warning, even if the remark was already
            ' published once.
            If _editOptions = RemarkEditOptions.None AndAlso
               _remark.ResolveMessage IsNot Nothing AndAlso
               _remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso
               _remark.ResolveMessage.StartTime.Value < _remark.EndTime Then
                ShowRemarkEarlyResolvedWarning()
            ElseIf _editOptions = RemarkEditOptions.None AndAlso _remark.IsRemarkPublishedOnce Then
                ShowRemarkPublishedOnceWarning()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The constructor shown always sets Modify, so dialogs built through it get no initial focus
    ''' from this handler.
    ''' </summary>
    Private Sub frmMobileRemark_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' set focus to first control
        If _editMode = EditMode.Create Then
            txtReason.Select()
        End If
    End Sub

    ''' <summary>
    ''' Column layout is persisted whenever the form raises Closing.
    ''' </summary>
    Private Sub frmMobileRemark_Closing() Handles Me.Closing
        SaveColumnSettings()
    End Sub

#Region "UpdateSaveButtonAction"

    ''' <summary>
    ''' The save button's action is recomputed on every key, focus and pointer transition of the
    ''' button; ProcessKeyPreview and WpfTextBoxKeyDownOrUp cover keys pressed while other controls
    ''' have focus.
    ''' </summary>
    Private Sub btnSaveRemark_KeyDown(sender As Object, e As KeyEventArgs) Handles btnSaveRemark.KeyDown
        UpdateSaveButtonAction()
    End Sub

    Private Sub btnSaveRemark_KeyUp(sender As Object, e As KeyEventArgs) Handles btnSaveRemark.KeyUp
        UpdateSaveButtonAction()
    End Sub

    Private Sub btnSaveRemark_Enter(sender As Object, e As EventArgs) Handles btnSaveRemark.Enter
        UpdateSaveButtonAction()
    End Sub

    Private Sub btnSaveRemark_Leave(sender As Object, e As EventArgs) Handles btnSaveRemark.Leave
        UpdateSaveButtonAction()
    End Sub

    Private Sub btnSaveRemark_MouseEnter(sender As Object, e As EventArgs) Handles btnSaveRemark.MouseEnter
        UpdateSaveButtonAction()
    End Sub

    Private Sub btnSaveRemark_MouseLeave(sender As Object, e As EventArgs) Handles btnSaveRemark.MouseLeave
        UpdateSaveButtonAction()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached with AddHandler; it takes WPF
    ''' key events, which do not arrive as WinForms KeyEventArgs.
    ''' </summary>
    Private Sub WpfTextBoxKeyDownOrUp(sender As Object, e As System.Windows.Input.KeyEventArgs)
        UpdateSaveButtonAction()
    End Sub

    ''' <summary>
    ''' Runs for key messages bound to child controls. The base result is kept and returned
    ''' unchanged, so refreshing the save action never alters how the key is handled.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Dim handled = MyBase.ProcessKeyPreview(m)
        ' always update save button actions
        UpdateSaveButtonAction()
        Return handled
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Whether this button also publishes is decided by IsSaveAndPublishRequested at click time,
    ''' while the dedicated button below always passes True.
    ''' </summary>
    Private Sub btnSaveRemark_Click(sender As Object, e As EventArgs) Handles btnSaveRemark.Click
        SaveRemarkAsync(IsSaveAndPublishRequested)
    End Sub

    Private Sub btnSaveAndPublish_Click(sender As Object, e As EventArgs) Handles btnSaveAndPublish.Click
        SaveRemarkAsync(True)
    End Sub

#End Region

    ''' <summary>
    ''' Only a close with DialogResult Cancel can prompt for unsaved changes; an ApplicationExitCall
    ''' close skips the prompt and the owner reselection entirely.
    ''' </summary>
    Private Sub frmMobileRemark_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' if application shutdown requested, ignore
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub

        ' ask to save modifications if cancel requested
        If DialogResult = DialogResult.Cancel Then
            ' Defaults to OK, so with no detected modifications the cancel proceeds without a
            ' prompt.
            Dim result As DialogResult = DialogResult.OK
            ' Flushes the text of the current language into the multilingual fields first;
            ' otherwise unsaved typing in the visible editor could go undetected.
            UpdateCurrentTranslations(Nothing, False)
            If CheckRemarkModifications() Then
                ' Any result other than OK from the unsaved-changes dialog sets e.Cancel and keeps
                ' the form open.
                result = New frmUnsavedChanges().ShowDialog()
            End If
            ' check result
            If result = DialogResult.OK Then
                ' cancel requested
                DialogResult = DialogResult.Cancel
            Else
                ' else do not cancel
                e.Cancel = True
            End If
        End If

        ' restore selection in owner form if not cancel close
        If e.Cancel = False AndAlso Owner IsNot Nothing Then
            ' The owner is reselected only when the close actually proceeds.
            Owner.Select()
        End If
    End Sub

#Region "RemarkTimeSpecification"

    ''' <summary>
    ''' Any exception from opening the URI is caught and reported in the callout with the
    ''' navigation-failed texts; on success the callout is hidden.
    ''' </summary>
    Private Sub rtbMessage_NavigationRequested(e As Uri) Handles rtbMessage.NavigationRequested
        Try
            e.Open
            _cp.Hide()
        Catch ex As Exception
            ShowCalloutProvider(My.Resources.Common_LinkNavigationFailed, My.Resources.Common_LinkNavigationFailed_NoAvailable, "", Nothing, False, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same handling as the remark message editor, for links in the resolve message editor.
    ''' </summary>
    Private Sub rtbResolveMessage_NavigationRequested(e As Uri) Handles rtbResolveMessage.NavigationRequested
        Try
            e.Open
            _cp.Hide()
        Catch ex As Exception
            ShowCalloutProvider(My.Resources.Common_LinkNavigationFailed, My.Resources.Common_LinkNavigationFailed_NoAvailable, "", Nothing, False, Nothing, Nothing)
        End Try
    End Sub

#Region "UpdateTimeSpecificationControls"

    ''' <summary>
    ''' Forwards to the Click handler so both events open the menu through the same code.
    ''' </summary>
    Private Sub lnkTimeSpecification_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkTimeSpecification.LinkClicked
        lnkTimeSpecification_Click(sender, e)
    End Sub

    Private Sub lnkTimeSpecification_Click(sender As Object, e As EventArgs) Handles lnkTimeSpecification.Click
        ' The menu opens at the link's left edge, directly below it (y = link height), and drops
        ' down to the right.
        cmsTimeSpecification.Show(lnkTimeSpecification, New Point(0, lnkTimeSpecification.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    ''' <summary>
    ''' Selecting Local or UTC only changes the stored specification and refreshes the time controls
    ''' through UpdateRemarkTimeSpecificationControl.
    ''' </summary>
    Private Sub tsmTimeSpecificationLocal_Click(sender As Object, e As EventArgs) Handles tsmTimeSpecificationLocal.Click
        ' set time specification
        _currentTimeSpecification = TimeSpecification.Local

        ' update values depending on time specification
        UpdateRemarkTimeSpecificationControl()
    End Sub

    Private Sub tsmTimeSpecificationUTC_Click(sender As Object, e As EventArgs) Handles tsmTimeSpecificationUTC.Click
        ' set time specification
        _currentTimeSpecification = TimeSpecification.UTC

        ' update values depending on time specification
        UpdateRemarkTimeSpecificationControl()
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Form-level shortcuts for tabs and saving. Every key, handled here or not, is still passed to
    ''' the base implementation, and its result is what gets returned.
    ''' </summary>
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            ' Ctrl+T and Ctrl+numeric-plus open the add-tab flow, but only while the tab control's
            ' add button is visible.
            Case Keys.Control Or Keys.T,
                 Keys.Control Or Keys.Add
                If tbcSettingsTabs.IsAddButtonVisible Then
                    OpenAddTab()
                End If
                Exit Select
            Case Keys.Control Or Keys.W,
                 Keys.Control Or Keys.Subtract
                ' Ctrl+W or Ctrl+numeric-minus closes the selected tab only if the tab control
                ' allows closing it.
                Dim index = tbcSettingsTabs.SelectedIndex
                If tbcSettingsTabs.CanTabBeClosed(index) Then tbcSettingsTabs.CloseTab(index)
            Case Keys.Control Or Keys.S,
                 Keys.Control Or Keys.Shift Or Keys.S
                ' Ctrl+S clicks Save and Ctrl+Shift+S clicks Save and Publish. The shortcut does
                ' nothing unless the chosen button is both enabled and visible, so a hidden
                ' publish button cannot be triggered this way.
                Dim b = btnSaveRemark
                If SWF.Control.ModifierKeys.HasFlag(Keys.Shift) Then b = btnSaveAndPublish
                If b.Enabled AndAlso b.Visible Then b.PerformClick()
            ' Ctrl+U and Ctrl+V have no form-level action and fall through to the base processing.
            Case Keys.Control Or Keys.U
            Case Keys.Control Or Keys.V
        End Select

        ' process other command
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Ctrl+T typed in either WPF rich text box opens the add-tab flow; unlike ProcessCmdKey, this
    ''' path does not check IsAddButtonVisible.
    ''' </summary>
    Private Sub wpfRichTextBox_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles rtbMessage.KeyUp, rtbResolveMessage.KeyUp
        If e.Key = System.Windows.Input.Key.T AndAlso SWF.Control.ModifierKeys.HasFlag(Keys.Control) Then OpenAddTab()
    End Sub

#Region "Event Handlers"

#Region "InstantUpdateEvents"

    ''' <summary>
    ''' The impact refresh here and on the status update and resolve message tabs all call the same
    ''' RefreshImpactAsync.
    ''' </summary>
    Private Sub arbRemarkImpactRefresh_Executed(sender As Object, e As EventArgs) Handles arbRemarkImpactRefresh.Executed
        RefreshImpactAsync()
    End Sub

#End Region

#Region "TextFragmentEvents"

    ''' <summary>
    ''' Each SelectingExistingText handler passes ApplyText the fragment that identifies which text
    ''' field is being filled.
    ''' </summary>
    Private Sub txtReason_SelectingExistingText(sender As Object, e As EventArgs) Handles txtReason.SelectingExistingTextClicked
        ApplyText(TextFragment.RemarkReason)
    End Sub

#End Region

#End Region

#Region "Tab Remark"

#Region "Message"

    ' Remark Message

    Private Sub rtbMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbMessage.SelectingExistingTextClicked
        ApplyText(TextFragment.RemarkMessage)
    End Sub

    ''' <summary>
    ''' Variable insertion and editing are delegated with the fragment, so the shared helpers know
    ''' which editor and which time context to use.
    ''' </summary>
    Private Sub rtbMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbMessage.AddVariableClicked
        AddVariable(TextFragment.RemarkMessage)
    End Sub

    Private Sub rtbMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbMessage.EditVariableClicked
        EditVariable(TextFragment.RemarkMessage, variable, isValid)
    End Sub

    ''' <summary>
    ''' Resolves variables against the remark as currently entered. A Copy receives the uncommitted
    ''' UI values, so _remark stays unchanged. The remark message passes StartTime as the last time
    ''' argument, whereas the resolve message handler passes CurrentEndTime there.
    ''' </summary>
    Private Sub rtbMessage_ResolveVariablesRequested(textElement As Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbMessage.ResolveVariablesRequested
        ' resolve variables
        Dim tempRemark = _remark.Copy
        CommitUiChangesToRemark(tempRemark)
        ' Each parse result is updated in place, and the same list is then handed to
        ' ReplaceVariables to rewrite the affected text.
        For Each parseResult In variableParseResults
            parseResult.ResolvedVariable =
            VariableResolver.Resolve(
                parseResult.Variable,
                parseResult.IsValid,
                parseResult.ParsedText,
                tempRemark.StartTime,
                tempRemark.EndTime,
                tempRemark.CurrentEndTime,
                tempRemark.StartTime,
                New Func(Of Date, Boolean, String, String)(AddressOf ToLiteralDateTime))
        Next

        ' replace old variable text with new resolved text
        rtbMessage.ReplaceVariables(textElement, affectedText, variableParseResults)
    End Sub

#End Region

#End Region

#Region "Tab Status Updates"

    ''' <summary>
    ''' Start and end dates feed variable resolution, so changing either date recalculates the
    ''' displayed variable values.
    ''' </summary>
    Private Sub dtpStartTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpStartTime.ValueChanged
        ' update variable values
        UpdateVariableValues()
    End Sub

    Private Sub dtpEndTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpEndTime.ValueChanged
        ' update variable values
        UpdateVariableValues()
    End Sub

    Private Sub tabStatusUpdate_Enter(sender As Object, e As EventArgs) Handles tabStatusUpdates.Enter
        ' Pasting is offered only when the shared clipboard holds mobile or regular status
        ' updates. This is evaluated when the tab is entered, not when the clipboard changes.
        tmiStatusUpdateInsert.Enabled = _clipboard.Context = ClipboardContext.MobileStatusUpdates OrElse _clipboard.Context = ClipboardContext.StatusUpdates
    End Sub

    Private Sub tmiStatusUpdateAddItem_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateAddItem.Click
        ' Current translations are committed before the add or edit dialog opens, so it sees the
        ' texts as typed.
        UpdateCurrentTranslations(Nothing, False)
        AddStatusUpdate()
    End Sub

    Private Sub tmiStatusUpdateEditItem_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateEditItem.Click
        ' Editing requires exactly one selected row, whose Tag holds the MobileStatusUpdate.
        If dgvStatusUpdates.SelectedRows.Count = 1 Then
            UpdateCurrentTranslations(Nothing, False)
            EditStatusUpdate(DirectCast(dgvStatusUpdates.SelectedRows(0).Tag, MobileStatusUpdate))
        End If
    End Sub

    Private Sub tmiStatusUpdateRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateRemoveItem.Click
        RemoveStatusUpdates()
    End Sub

    Private Sub tmiStatusUpdateCopy_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateCopy.Click
        CopyStatusUpdates()
    End Sub

    Private Sub tmiStatusUpdateInsert_Click(sender As Object, e As EventArgs) Handles tmiStatusUpdateInsert.Click
        PasteStatusUpdates()
    End Sub

    Private Sub dgvStatusUpdates_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvStatusUpdates.ItemSelectionRequest
        UpdateCurrentTranslations(Nothing, False)
        ' A row activated in the grid is edited directly from its Tag, after the current
        ' translations are committed.
        EditStatusUpdate(DirectCast(e.Row.Tag, MobileStatusUpdate))
    End Sub

    Private Sub dgvStatusUpdates_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvStatusUpdates.ItemDeletionRequest
        RemoveStatusUpdates()
    End Sub

    Private Sub dgvStatusUpdates_SelectionChanged(sender As Object, e As EventArgs) Handles dgvStatusUpdates.SelectionChanged
        ' Edit needs exactly one selected row; remove and copy accept one or more. For example,
        ' with two rows selected only edit is disabled.
        tmiStatusUpdateEditItem.Enabled = dgvStatusUpdates.SelectedRows.Count = 1
        tmiStatusUpdateRemoveItem.Enabled = dgvStatusUpdates.SelectedRows.Count > 0
        tmiStatusUpdateCopy.Enabled = dgvStatusUpdates.SelectedRows.Count > 0

        ' update chart if modifications are visible
        If bclStatusUpdateImpact.Visible Then UpdateStatusUpdateImpactChart()
    End Sub

    Private Sub dgvStatusUpdates_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvStatusUpdates.KeyDown
        ' Ctrl+C and Ctrl+V inside the grid map to the same copy and paste helpers as the menu
        ' items.
        If e.Control AndAlso e.KeyCode = Keys.C Then 'control c
            CopyStatusUpdates()
        ElseIf e.Control AndAlso e.KeyCode = Keys.V Then 'control v
            PasteStatusUpdates()
        End If
    End Sub

#Region "UpdateEvents"

    Private Sub arbStatusUpdateImpactRefresh_Executed(sender As Object, e As EventArgs) Handles arbStatusUpdateImpactRefresh.Executed
        RefreshImpactAsync()
    End Sub

#End Region

#End Region

#Region "Tab ResolveMessage"

    Private Sub chkWithResolveMessage_CheckedChanged(sender As Object, e As EventArgs) Handles chkWithResolveMessage.CheckedChanged
        ' The whole resolve message panel follows the checkbox, disabling its inputs when no
        ' resolve message is wanted.
        pnlResolveMessage.Enabled = chkWithResolveMessage.Checked
    End Sub

#Region "UpdateEvents"

    Private Sub arbResolveMessageImpactRefresh_Executed(sender As Object, e As EventArgs) Handles arbResolveMessageImpactRefresh.Executed
        RefreshImpactAsync()
    End Sub

    Private Sub rdbResolveMessageStartTimeSpecific_CheckedChanged(sender As Object, e As EventArgs) Handles rdbResolveMessageStartTimeSpecific.CheckedChanged
        ' The start-time picker is usable only with the specific-date option. Variable values are
        ' recalculated because the resolve start time feeds them.
        dtpResolveMessageStartTime.Enabled = rdbResolveMessageStartTimeSpecific.Checked
        UpdateVariableValues()
    End Sub

    Private Sub dtpResolveMessageStartTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpResolveMessageStartTime.ValueChanged
        UpdateVariableValues()
    End Sub

#End Region

#Region "Content"

    Private Sub rtbResolveMessage_SelectingExistingText(sender As Object, e As EventArgs) Handles rtbResolveMessage.SelectingExistingTextClicked
        ApplyText(TextFragment.ResolveMessageMessage)
    End Sub

    Private Sub rtbResolveMessage_AddVariableClicked(sender As Object, e As EventArgs) Handles rtbResolveMessage.AddVariableClicked
        AddVariable(TextFragment.ResolveMessageMessage)
    End Sub

    Private Sub rtbResolveMessage_EditVariableClicked(variable As Variable, isValid As Boolean) Handles rtbResolveMessage.EditVariableClicked
        EditVariable(TextFragment.ResolveMessageMessage, variable, isValid)
    End Sub

    ''' <summary>
    ''' Same flow as the remark message resolution, but the last time argument is CurrentEndTime
    ''' instead of StartTime.
    ''' </summary>
    Private Sub rtbResolveMessage_ResolveVariablesRequested(textElement As Inline, affectedText As String, variableParseResults As List(Of VariableParseResult)) Handles rtbResolveMessage.ResolveVariablesRequested
        ' resolve variables
        Dim tempRemark = _remark.Copy
        CommitUiChangesToRemark(tempRemark)
        For Each parseResult In variableParseResults
            parseResult.ResolvedVariable =
            VariableResolver.Resolve(
                parseResult.Variable,
                parseResult.IsValid,
                parseResult.ParsedText,
                tempRemark.StartTime,
                tempRemark.EndTime,
                tempRemark.CurrentEndTime,
                tempRemark.CurrentEndTime,
                New Func(Of Date, Boolean, String, String)(AddressOf ToLiteralDateTime))
        Next

        ' replace old variable text with new resolved text
        rtbResolveMessage.ReplaceVariables(textElement, affectedText, variableParseResults)
    End Sub

#End Region

#End Region

#Region "Tab Categories"

    Private Sub tmiCategoryAddItem_Click(sender As Object, e As EventArgs) Handles tmiCategoryAddItem.Click
        UpdateCurrentTranslations(Nothing, False)
        AddCategory()
    End Sub

    Private Sub tmiCategoryRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiCategoryRemoveItem.Click
        RemoveCategories()
    End Sub

    Private Sub dgvCategories_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCategories.ItemSelectionRequest
        ' TryCast yields Nothing when the row Tag is not a CategoryReference, and Nothing is
        ' passed on to the details form.
        Dim category = TryCast(e.Row.Tag, CategoryReference)
        With New frmCategoryDetails
            .Category = category
            .ShowDialog()
        End With
    End Sub

    Private Sub dgvCategories_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvCategories.ItemDeletionRequest
        RemoveCategories()
    End Sub

    Private Sub dgvCategories_SelectionChanged(sender As Object, e As EventArgs) Handles dgvCategories.SelectionChanged
        tmiCategoryRemoveItem.Enabled = dgvCategories.SelectedRows.Count > 0
    End Sub

#End Region

#Region "Tab Registration"

    Private Sub tmiDomainAddItem_Click(sender As Object, e As EventArgs) Handles tmiDomainAddItem.Click
        UpdateCurrentTranslations(Nothing, False)
        AddDomain()
    End Sub

    Private Sub tmiCodeAddItem_Click(sender As Object, e As EventArgs) Handles tmiCodeAddItem.Click
        UpdateCurrentTranslations(Nothing, False)
        AddCode()
    End Sub

    Private Sub tmiRegistrationOptionRemoveItem_Click(sender As Object, e As EventArgs) Handles tmiRegistrationOptionRemoveItem.Click
        RemoveRegistrationsOptions()
    End Sub

    Private Sub dgvRegistrationOptions_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvRegistrationOptions.ItemSelectionRequest
        ' If the remark has no RemarkGroup, the group is looked up by the reference's
        ' RemarkGroupId. The details form is chosen by the reference Type, and any Type other than
        ' Domain or Code throws NotImplementedException.
        Dim reference = DirectCast(e.Row.Tag, RegistrationOptionReference)
        Dim remarkGroup = _remark.RemarkGroup
        If remarkGroup Is Nothing Then remarkGroup = MobileRemarkGroups.List.TryGetValue(reference.RemarkGroupId)
        Select Case reference.Type
            Case RegistrationOptionType.Domain
                With New frmDomainRegistrationDetails(reference.Id, remarkGroup)
                    .ShowDialog()
                End With
            Case RegistrationOptionType.Code
                With New frmCodeRegistrationDetails(reference.Id, remarkGroup)
                    .ShowDialog()
                End With
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    Private Sub dgvRegistrationOptions_ItemDeletionRequest(sender As Object, e As EventArgs) Handles dgvRegistrationOptions.ItemDeletionRequest
        RemoveRegistrationsOptions()
    End Sub

    Private Sub dgvRegistrationOptions_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRegistrationOptions.SelectionChanged
        tmiRegistrationOptionRemoveItem.Enabled = dgvRegistrationOptions.SelectedRows.Count > 0
    End Sub

#End Region

#Region "Tab Tags"

    Private Sub btnAddTag_Click(sender As Object, e As EventArgs) Handles btnAddTag.Click
        ' The selector is created lazily with its handlers attached once; after it is disposed the
        ' field is cleared, so the next click builds a new one.
        If _tagSelector Is Nothing Then
            _tagSelector = New TagSelector
            AddHandler _tagSelector.TagSelected, AddressOf tagSelector_TagSelected
            AddHandler _tagSelector.Disposed, AddressOf tagSelector_Disposed
        End If
        _tagSelector.Show(btnAddTag)
        _tagSelector.BringToFront()
        _tagSelector.Select()
    End Sub

    ''' <summary>
    ''' Uses the selector's SelectedTag at the moment the event fires and hands it to AddTag.
    ''' </summary>
    Private Sub tagSelector_TagSelected(sender As Object, e As EventArgs)
        AddTag(_tagSelector.SelectedTag)
    End Sub

    ''' <summary>
    ''' Detaches both handlers before clearing the field, so the disposed selector holds no
    ''' references back to the form, then returns focus to the add button.
    ''' </summary>
    Private Sub tagSelector_Disposed(sender As Object, e As EventArgs)
        RemoveHandler _tagSelector.TagSelected, AddressOf tagSelector_TagSelected
        RemoveHandler _tagSelector.Disposed, AddressOf tagSelector_Disposed
        _tagSelector = Nothing
        btnAddTag.Select()
    End Sub

    ''' <summary>
    ''' Clicking a tag removes it. Handlers are detached, the text is removed from _currentTags and
    ''' the label from the panel, the same steps as a Back or Delete key press below.
    ''' </summary>
    Private Sub RemarkTag_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim remarkTag = DirectCast(sender, LinkLabel)
        RemoveHandler remarkTag.LinkClicked, AddressOf RemarkTag_LinkClicked
        RemoveHandler remarkTag.KeyDown, AddressOf RemarkTag_KeyDown
        _currentTags.Remove(remarkTag.Text)
        flpTags.Controls.Remove(remarkTag)
    End Sub

    Private Sub RemarkTag_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Back OrElse e.KeyCode = Keys.Delete Then
            Dim remarkTag = DirectCast(sender, LinkLabel)
            RemoveHandler remarkTag.LinkClicked, AddressOf RemarkTag_LinkClicked
            RemoveHandler remarkTag.KeyDown, AddressOf RemarkTag_KeyDown
            _currentTags.Remove(remarkTag.Text)
            flpTags.Controls.Remove(remarkTag)
        End If
    End Sub

#End Region

#Region "Tab Language"

    Private Sub cmsLanguage_Opening(sender As Object, e As CancelEventArgs) Handles cmsLanguage.Opening
        ' The default language cannot be removed, so the remove item is disabled while the default
        ' language is checked.
        tsmRemoveLanguage.Enabled = Not tsmDefaultLanguage.Checked
    End Sub

    Private Sub tsmRemoveLanguage_Click(sender As Object, e As EventArgs) Handles tsmRemoveLanguage.Click
        ' After confirmation, the current culture is removed from the language menu, from reason,
        ' message, every status update message and the resolve message, and the dialog then falls
        ' back to the default language.
        Dim frm As New frmEntryConfirmation(String.Format(My.Resources.Common_Culture_RemoveLanguage, _currentCulture.DisplayName), Nothing, Nothing, Nothing, Nothing)
        If frm.ShowDialog = DialogResult.OK Then
            ' remove menu item
            For Each item As ToolStripItem In cmsLanguage.Items
                ' The menu item is matched by reference to the CultureInfo in its Tag; the loop
                ' exits right after the first removal, so the collection is not enumerated after
                ' it changes.
                If item.Tag Is _currentCulture Then
                    cmsLanguage.Items.Remove(item)
                    Exit For
                End If
            Next

            ' remove texts from current language
            _currentReason.RemoveLocalization(_currentCulture)
            _currentMessage.RemoveLocalization(_currentCulture)
            For Each row As DataGridViewRow In dgvStatusUpdates.Rows
                DirectCast(row.Tag, MobileStatusUpdate).Message.RemoveLocalization(_currentCulture)
            Next
            _currentResolveMessageMessage.RemoveLocalization(_currentCulture)

            ' set default language
            ChangeLanguage(Nothing, False)
            ' ChangeLanguage(Nothing, False) selects the default language, and the default menu
            ' item is then checked to match.
            tsmDefaultLanguage.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the translation dialog for the reason. It works on a clone of _currentReason, so
    ''' cancelling leaves the stored texts untouched. On OK the default text is replaced and each
    ''' available culture present in the result is copied back. A culture missing from the result
    ''' keeps its old text here.
    ''' </summary>
    Private Sub lnkReason_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReason.LinkClicked
        ' apply current texts to list
        UpdateCurrentTranslations(Nothing, False)

        ' create dialog
        Dim tempRemark = _remark.Copy
        CommitUiChangesToRemark(tempRemark)
        ' The reason is edited as plain text and limited to the reason box's MaxLength.
        Const textMode = True
        Dim frm As New frmTextTranslation(
            False,
            True,
            False,
            tempRemark,
            TextFragment.RemarkReason,
            Nothing,
            Nothing,
            Nothing,
            Nothing
        )

        ' setup dialog
        frm.Localization = DirectCast(_currentReason.Clone, MultilingualString)
        frm.Culture = _currentCulture
        frm.AvailableCultures = AvailableCultures
        frm.TextMode = textMode
        frm.MaxLength = txtReason.MaxLength

        ' apply new translations from dialog
        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' change default text
            _currentReason.Default = frm.Localization.Default

            ' change current text
            For Each culture In AvailableCultures
                If frm.Localization.Contains(culture) Then _currentReason.SetLocalization(culture, frm.Localization.GetLocalization(culture))
            Next

            ' show text
            txtReason.Text = _currentReason.GetLocalization(_currentCulture)
        End If
    End Sub

    Private Sub lnkMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMessage.LinkClicked
        ' apply current texts to list
        UpdateCurrentTranslations(Nothing, False)

        ' create dialog
        Dim tempRemark = _remark.Copy
        CommitUiChangesToRemark(tempRemark)
        ' The message dialog receives the remark times with StartTime as the last time argument,
        ' matching rtbMessage_ResolveVariablesRequested, so variables resolve the same way in both
        ' places.
        Dim frm As New frmTextTranslation(
                True,
                True,
                True,
                tempRemark,
                TextFragment.RemarkMessage,
                tempRemark.StartTime,
                tempRemark.EndTime,
                tempRemark.CurrentEndTime,
                tempRemark.StartTime
        )

        ' setup dialog
        frm.Localization = DirectCast(_currentMessage.Clone, MultilingualString)
        frm.Culture = _currentCulture
        frm.AvailableCultures = AvailableCultures

        ' apply translations from dialog
        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' change default text
            _currentMessage.Default = frm.Localization.Default

            ' change current text
            For Each culture In AvailableCultures
                ' Only cultures in AvailableCultures are copied back; a culture in the dialog
                ' result but not in that list is ignored.
                If frm.Localization.Contains(culture) Then _currentMessage.SetLocalization(culture, frm.Localization.GetLocalization(culture))
            Next

            ' show text
            rtbMessage.SetContent(_currentMessage.GetLocalization(_currentCulture))
        End If
    End Sub

    Private Sub lnkResolveMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkResolveMessage.LinkClicked
        ' apply current texts to list
        UpdateCurrentTranslations(Nothing, False)

        ' create dialog
        Dim tempRemark = _remark.Copy
        CommitUiChangesToRemark(tempRemark)
        ' The resolve message dialog passes CurrentEndTime as the last time argument, matching
        ' rtbResolveMessage_ResolveVariablesRequested.
        Dim frm As New frmTextTranslation(
                True,
                True,
                True,
                tempRemark,
                TextFragment.ResolveMessageMessage,
                tempRemark.StartTime,
                tempRemark.EndTime,
                tempRemark.CurrentEndTime,
                tempRemark.CurrentEndTime
        )

        ' setup dialog
        frm.Localization = DirectCast(_currentResolveMessageMessage.Clone, MultilingualString)
        frm.Culture = _currentCulture
        frm.AvailableCultures = AvailableCultures

        ' apply translations from dialog
        If frm.ShowDialog(Me) = DialogResult.OK Then
            ' change default text
            _currentResolveMessageMessage.Default = frm.Localization.Default

            ' change current text
            For Each culture In AvailableCultures
                If frm.Localization.Contains(culture) Then _currentResolveMessageMessage.SetLocalization(culture, frm.Localization.GetLocalization(culture))
            Next

            ' show text
            rtbResolveMessage.SetContent(_currentResolveMessageMessage.GetLocalization(_currentCulture))
        End If
    End Sub

    Private Sub lnkLanguage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLanguage.LinkClicked
        lnkLanguage_Click(sender, e)
    End Sub

    Private Sub lnkLanguage_Click(sender As Object, e As EventArgs) Handles lnkLanguage.Click
        ' show language menu
        cmsLanguage.Show(lnkLanguage, New Point(0, lnkLanguage.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    ''' <summary>
    ''' The current texts are committed before switching, so nothing typed in the outgoing language
    ''' is lost. The new culture is then added and made current.
    ''' </summary>
    Private Sub tsmAddLanguage_Click(sender As Object, e As EventArgs) Handles tsmAddLanguage.Click
        ' apply current texts to list
        UpdateCurrentTranslations(Nothing, False)

        ' select language
        If frmContentLanguages.ShowDialog(Me, AvailableCultures, Nothing) = DialogResult.OK Then
            ' add language and set as current language
            AddLanguage(frmContentLanguages.Culture)
            ChangeLanguage(frmContentLanguages.Culture, True)
        End If
    End Sub

    Private Sub cmsLanguage_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsLanguage.ItemClicked
        ' The default item selects Nothing, meaning the default language, and items tagged with a
        ' CultureInfo select that culture. Items without a culture Tag, such as add or remove, are
        ' ignored here and handled by their own Click handlers.
        If e.ClickedItem Is tsmDefaultLanguage Then
            ' default language item clicked

            ' change language
            ChangeLanguage(Nothing, True)
        ElseIf TypeOf e.ClickedItem.Tag Is CultureInfo Then
            ' additional language item clicked

            ' change language
            ChangeLanguage(DirectCast(e.ClickedItem.Tag, CultureInfo), True)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The add button opens the tab menu at its lower-left corner and cancels the default add; tabs
    ''' are created only from the menu's items.
    ''' </summary>
    Private Sub tbcSettingsTabs_NewTabAdding(sender As Object, e As TabAddingEventArgs) Handles tbcSettingsTabs.NewTabAdding
        ' show tab menu
        cmsTabs.Show(e.AddButtonRect.Left, e.AddButtonRect.Bottom)

        ' do not add tabs on left click, this will be handled in the menu strip items
        e.Cancel = True
    End Sub

End Class
