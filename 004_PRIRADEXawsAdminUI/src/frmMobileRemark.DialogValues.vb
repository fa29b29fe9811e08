Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Help
Imports Res = PRIRADEX.aws.Admin.UI.My.Resources.Resources

Partial Friend Class frmMobileRemark
    Inherits Form

    ''' <summary>
    ''' Closing an optional settings tab asks for confirmation only when the tab holds data,
    ''' with No as the default button. Declining sets e.Cancel and the tab stays open. Otherwise
    ''' the tab closes and its menu entry becomes visible again, so it can be reopened from the
    ''' tab menu. Closing any tab not listed here is neither confirmed nor offered again in the
    ''' menu.
    ''' </summary>
    Private Sub tbcSettingsTabs_TabClosing(sender As Object, e As TabControlCancelEventArgs) _
        Handles tbcSettingsTabs.TabClosing
        Select Case True
            Case e.TabPage Is tabStatusUpdates
                ' AndAlso stops the prompt when the grid is empty, so an empty tab closes
                ' silently. TrimEnd removes any trailing '#' characters from the tab caption
                ' before it goes into the question.
                If dgvStatusUpdates.RowCount > 0 AndAlso MessageBox.Show(Owner,
                    String.Format(Res.frmRemark_TabClosingMessage, tabStatusUpdates.Text.TrimEnd("#"c)),
                    Res.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    e.Cancel = True
                Else
                    tsmStatusUpdates.Visible = True
                End If
            Case e.TabPage Is tabResolveMessage
                ' Unlike the other tabs, this one is judged by the checkbox rather than a row
                ' count. With chkWithResolveMessage unchecked the tab closes without a
                ' question.
                If chkWithResolveMessage.Checked AndAlso MessageBox.Show(Owner,
                    String.Format(Res.frmRemark_TabClosingMessage, tabResolveMessage.Text.TrimEnd("#"c)),
                    Res.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    e.Cancel = True
                Else
                    tsmResolveMessage.Visible = True
                End If
            Case e.TabPage Is tabCategories
                If dgvCategories.RowCount > 0 AndAlso MessageBox.Show(Owner,
                    String.Format(Res.frmRemark_TabClosingMessage, tabCategories.Text.TrimEnd("#"c)),
                    Res.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    e.Cancel = True
                Else
                    tsmCategories.Visible = True
                End If
            Case e.TabPage Is tabRegistrationOptions
                If dgvRegistrationOptions.RowCount > 0 AndAlso MessageBox.Show(Owner,
                    String.Format(Res.frmRemark_TabClosingMessage, tabRegistrationOptions.Text.TrimEnd("#"c)),
                    Res.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    e.Cancel = True
                Else
                    tsmRegistrationOptions.Visible = True
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Any tab not matched below, including the general tab, falls back to the general help
    ''' topic.
    ''' </summary>
    Private Sub tbcSettingsTabs_Selected(sender As Object, e As TabControlEventArgs) _
        Handles tbcSettingsTabs.Selected
        ' Update help topic links
        If tbcSettingsTabs.SelectedTab Is tabAppereance Then
            lnkHelp.Target = HelpLinkType.MobileRemarkAppereance

        ElseIf tbcSettingsTabs.SelectedTab Is tabStatusUpdates Then
            lnkHelp.Target = HelpLinkType.MobileRemarkStatusUpdates

        ElseIf tbcSettingsTabs.SelectedTab Is tabResolveMessage Then
            lnkHelp.Target = HelpLinkType.MobileRemarkResolveMessage

            ' Update Resolve Message start time
            rdbResolveMessageStartTimeRemarkEndTime.Text _
                = String.Format(Res.frmRemark_ResolveMessageStartTime_MessageEndTime,
                            dtpEndTime.Value.ToString("g"))
            ' The specific start time picker is editable only while its radio button is
            ' checked.
            dtpResolveMessageStartTime.Enabled = rdbResolveMessageStartTimeSpecific.Checked

        ElseIf tbcSettingsTabs.SelectedTab Is tabCategories Then
            lnkHelp.Target = HelpLinkType.MobileRemarkCategories

        ElseIf tbcSettingsTabs.SelectedTab Is tabRegistrationOptions Then
            lnkHelp.Target = HelpLinkType.MobileRemarkRegistrationOptions

        ElseIf tbcSettingsTabs.SelectedTab Is tabExtended Then
            lnkHelp.Target = HelpLinkType.MobileRemarkExtended

        Else
            lnkHelp.Target = HelpLinkType.MobileRemarkGeneral

        End If
    End Sub

    ''' <summary>
    ''' Opening a tab from the menu hides its menu entry, matching the rule kept by TabClosing
    ''' and the Update methods. The tab is then selected and its main input focused.
    ''' </summary>
    Private Sub tsmStatusUpdates_Click(sender As Object, e As EventArgs) Handles tsmStatusUpdates.Click
        tsmStatusUpdates.Visible = False
        tbcSettingsTabs.ShowTab(tabStatusUpdates)
        tbcSettingsTabs.SelectTab(tabStatusUpdates)
        dgvStatusUpdates.Select()
    End Sub

    Private Sub tsmResolveMessage_Click(sender As Object, e As EventArgs) Handles tsmResolveMessage.Click
        tsmResolveMessage.Visible = False
        tbcSettingsTabs.ShowTab(tabResolveMessage)
        tbcSettingsTabs.SelectTab(tabResolveMessage)
        numResolveMessageDuration.Select()
    End Sub

    Private Sub tsmCategories_Click(sender As Object, e As EventArgs) Handles tsmCategories.Click
        tsmCategories.Visible = False
        tbcSettingsTabs.ShowTab(tabCategories)
        tbcSettingsTabs.SelectTab(tabCategories)
        dgvCategories.Select()
    End Sub

    Private Sub tsmRegistrationOptions_Click(sender As Object, e As EventArgs) _
        Handles tsmRegistrationOptions.Click
        tsmRegistrationOptions.Visible = False
        tbcSettingsTabs.ShowTab(tabRegistrationOptions)
        tbcSettingsTabs.SelectTab(tabRegistrationOptions)
        dgvRegistrationOptions.Select()
    End Sub

    ''' <summary>
    ''' Captions are rebuilt each time the menu opens so they match the current tab state.
    ''' </summary>
    Private Sub cmsTabs_Opening(sender As Object, e As CancelEventArgs) Handles cmsTabs.Opening
        UpdateTabMenuTitles()
    End Sub

#Region "Work methods"
    ''' <summary>
    ''' Setups and initializes the UI fields.
    ''' </summary>
    Private Sub SetupUI()
        ' Update color values of the callout provider
        _calloutProviderDefaultBackColor = _cp.BackColor
        _calloutProviderDefaultLinkColor = _cp.LinkColor

        ' Apply UI renderer
        cmsTabs.Renderer = New CustomToolStripRenderer()

        ' Initialize event handlers
        AddHandler rtbMessage.KeyDown, AddressOf WpfTextBoxKeyDownOrUp
        ' Both key events of both rich text boxes go to the same handler.
        AddHandler rtbMessage.KeyUp, AddressOf WpfTextBoxKeyDownOrUp
        AddHandler rtbResolveMessage.KeyDown, AddressOf WpfTextBoxKeyDownOrUp
        AddHandler rtbResolveMessage.KeyUp, AddressOf WpfTextBoxKeyDownOrUp

        ' Hide save and publish remark button if remark is edited as part of a template
        UpdateSaveAndPublishButtonVisibility()

        ' Sets the dialog title depending on the edit mode
        Select Case _editMode
            ' A remark modified while creating from a template gets the create title and icon.
            ' A plain modification shows the edit title with the default-language reason. Any
            ' other edit mode leaves title and icon unchanged.
            Case EditMode.Create
                Text = Res.frmRemark_Title_CreateRemark
                Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)

            Case EditMode.Modify
                If _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) Then
                    Text = Res.frmRemark_Title_CreateRemark
                    Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)
                Else
                    Text = String.Format(Res.frmRemark_Title_EditRemark, Remark.Reason.Default)
                    Icon = NativeMethods.IconFromBitmap(My.Resources.NoteEdit)
                End If
        End Select

        ' Initialize status update list
        dgvStatusUpdates.Sort(_clmStatusUpdateCreationDate, ListSortDirection.Descending)

        ' Initialize start and end date time pickers
        dtpStartTime.ApplyFormat(True, False)
        dtpEndTime.ApplyFormat(True, False)

        ' Updates the time specification control
        UpdateRemarkTimeSpecificationControl()

        ' Update text box size depending on the maximum allowed size
        If _remark.RemarkGroup Is Nothing Then
            ' No remark group was found
            Dim maxAllowedCharsRemarkGroup =
                    If(RemarkGroups.List.Any(),
                       RemarkGroups.List.Min(
                            Function(remarkGroup)
                                ' A group without a reason limit counts as Integer.MaxValue so
                                ' it never lowers the minimum. If every group is unlimited the
                                ' result is Integer.MaxValue. An empty list falls back to 50.
                                If remarkGroup.Value.RemarkReasonMaximumLength.HasValue Then
                                    Return remarkGroup.Value.RemarkReasonMaximumLength.Value
                                Else
                                    Return Integer.MaxValue
                                End If
                            End Function),
                       Core.Constants.DEFAULT_MAXIMUM_REMARK_REASON_LENGTH) ' No remark groups were found

            Dim maxAllowedCharsMobileRemarkGroup =
                    If(MobileRemarkGroups.List.Any(),
                       MobileRemarkGroups.List.Min(
                            Function(remarkGroup)
                                If remarkGroup.Value.RemarkReasonMaximumLength.HasValue Then
                                    Return remarkGroup.Value.RemarkReasonMaximumLength.Value
                                Else
                                    Return Integer.MaxValue
                                End If
                            End Function),
                       Core.Constants.DEFAULT_MAXIMUM_REMARK_REASON_LENGTH)

            ' With no group assigned, the reason box takes the smaller of the two minimums, so
            ' the text fits every group's limit. Example: remark groups limited to 80 and
            ' unlimited, mobile groups to 60 gives 60.
            txtReason.MaxLength = If(maxAllowedCharsRemarkGroup > maxAllowedCharsMobileRemarkGroup,
                                     maxAllowedCharsMobileRemarkGroup,
                                     maxAllowedCharsRemarkGroup)
        Else
            If _remark.RemarkGroup.RemarkReasonMaximumLength.HasValue Then
                txtReason.MaxLength = _remark.RemarkGroup.RemarkReasonMaximumLength.Value
            Else
                ' A group without a limit leaves the reason length unrestricted.
                txtReason.MaxLength = Integer.MaxValue
            End If
        End If

        ' Initialize remark content type combo box
        cmbRemarkContentType.DisplayMember = "Caption"
        cmbRemarkContentType.ValueMember = "Value"

        For Each contentType As RemarkContentType In [Enum].GetValues(GetType(RemarkContentType))
            Dim item = New RemarkContentTypeItem(contentType.GetCaption(), contentType)
            cmbRemarkContentType.Items.Add(item)
            ' Default is preselected. UpdateRemarkContentType later replaces it when an
            ' existing value matches.
            If contentType = RemarkContentType.Default Then cmbRemarkContentType.SelectedItem = item
        Next

        ' Initialize Resolve Message start date time picker sizes
        dtpResolveMessageStartTime.ApplyFormat(True, False)
        ' The resolve message picker is sized to match the start time picker.
        dtpResolveMessageStartTime.ClientSize = dtpStartTime.ClientSize
        dtpResolveMessageStartTime.MaximumSize = dtpStartTime.Size

        ' Initialize resolve message content type combo box
        cmbResolveMessageContentType.DisplayMember = "Caption"
        cmbResolveMessageContentType.ValueMember = "Value"
        For Each contentType As ResolveMessageContentType In [Enum].GetValues(GetType(ResolveMessageContentType))
            Dim item = New ResolveMessageContentTypeItem(contentType.GetCaption(), contentType)
            cmbResolveMessageContentType.Items.Add(item)
            ' Default is preselected as the initial resolve message content type.
            If contentType = ResolveMessageContentType.Default Then cmbResolveMessageContentType.SelectedItem = item
        Next

        ' Show category and registration remark group if edit remark template
        clmCategoryRemarkGroup.Visible = _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit)
        ' The remark group columns are shown only while editing a template.
        clmRegistrationOptionRemarkGroup.Visible = _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit)

        ' Initializes the control values in the settings area
        ' The not available text is set as value to initialize the labels
        lblRemarkCreatedDate.Text = Res.Common_NotAvailable
        ' These labels stay at the not-available text when editing a template or creating from
        ' one, because UpdateDialogValues only overwrites them outside those modes.
        lblRemarkCreator.Text = Res.Common_NotAvailable
        lblRemarkModifiedDate.Text = Res.Common_NotAvailable
        lblRemarkModifier.Text = Res.Common_NotAvailable
        lblOrigin.Text = Res.Common_NotAvailable
    End Sub

    ''' <summary>
    ''' Sets the default values for a new remark.
    ''' </summary>
    Private Sub InitializeRemark()
        ' Initialize start and end date time picker ranges
        Dim currentDateTime = Date.Now
        ' Seconds and milliseconds are dropped so the pickers hold whole minutes, e.g.
        ' 14:37:52.310 becomes 14:37:00. Start and end begin equal.
        currentDateTime = New Date(currentDateTime.Year, currentDateTime.Month, currentDateTime.Day,
                                   currentDateTime.Hour, currentDateTime.Minute, 0)
        dtpStartTime.Value = currentDateTime
        dtpEndTime.Value = currentDateTime

        ' Initializes default values
        ' Do NOT initialize the remark's following properties:
        ' - Reason
        ' - Message
        ' - Categories
        ' - RegistrationOptions
        ' - Position
        ' - ResolveMessage
        ' - ExternalId
        ' 
        ' The reasons is that initializing the remark with empty string or null value can lead to a parse exception
        ' that freezes up the GUI. E.g: Start Remark Editor - Exit Remark Editor - Open Existing Remark - Create New Remark

        With _remark
            .Enabled = True
            ' Start and end are read back from the pickers so the remark holds exactly the
            ' truncated values on screen.
            .StartTime = dtpStartTime.Value
            .EndTime = dtpEndTime.Value
            .TimeSpecification = _currentTimeSpecification
            .ShowStartTime = Not cbxHideStartTime.Checked
            .ShowEndTime = Not cbxHideEndTime.Checked
            ' Without a remark group no confirmation is required and the remark is included in
            ' web output. Otherwise both come from the group's defaults.
            .RequiredConfirmation = If(_remark.RemarkGroup Is Nothing,
                                       ConfirmationType.None,
                                       _remark.RemarkGroup.RequiredConfirmation)
            .IncludeInWebOutput = _remark.RemarkGroup Is Nothing OrElse
                                  _remark.RemarkGroup.IncludeNewRemarksInWebOutput
        End With

    End Sub

    ''' <summary>
    ''' Updates the visiblity state of the 'Save and Publish' button.
    ''' </summary>
    ''' <remarks>
    ''' If the remark is part of a template then the button is invisible. 
    ''' In addition, the button is invisible if the remark is not opened with an action parameter.
    ''' </remarks>
    Private Sub UpdateSaveAndPublishButtonVisibility()
        ' The button appears only outside template edits and only when the command line
        ' supplied an action parameter.
        btnSaveAndPublish.Visible = Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) _
                                    AndAlso CommandLineInterface.Instance.ActionParameter IsNot Nothing
    End Sub

    ''' <summary>
    ''' Updates the editor fields with the value of a remark.
    ''' </summary>
    Private Sub UpdateDialogValues()
        SuspendLayout()

        ' Set available language
        UpdateAvailableCultures(_remark.Message.AvailableCultures)
        ' The localization editor links are shown only when at least one culture is available.
        ShowLocalizationEditorLinks(AvailableCultures.Count > 0)

        UpdateLastPublicationDate(_remark.LastPublicationDate)
        UpdateTimeSpecification(_remark.TimeSpecification)
        UpdateStartTime(_remark.StartTime)
        UpdateEndTime(_remark.EndTime)
        UpdateReason(_remark.Reason)
        UpdateMessage(_remark.Message)

        ' The reading confirmation state is computed from the current time here and again for
        ' the resolve message chart, so the two calls can straddle a time boundary.
        UpdateRemarkImpactChart(_remark.RequiredConfirmation,
                                _remark.IsRemarkPublishedOnce,
                                _remark.Impact?.RemarkImpact,
                                _remark.GetReadingConfirmationCountState(Date.Now))
        UpdateRemarkContentType(_remark.ContentType)
        UpdateShowStartTime(_remark.ShowStartTime)
        UpdateShowEndTime(_remark.ShowEndTime)
        UpdateStatusUpdates(_remark.StatusUpdates)
        ' Both status update and resolve message charts take the field _lastPublicationDate
        ' rather than the remark's own value. They run after UpdateLastPublicationDate.
        InitializeStatusUpdateImpactChart(_remark.RequiredConfirmation,
                                          _remark.IsRemarkPublishedOnce,
                                          _remark.StatusUpdates,
                                          _lastPublicationDate)
        UpdateCategories(_remark.Categories)
        UpdateRegistrationOptions(_remark.RegistrationOptions)
        UpdateResolveMessage(_remark.ResolveMessage)
        UpdateResolveMessageImpactChart(_remark.RequiredConfirmation,
                                        _remark.IsRemarkPublishedOnce,
                                        _remark.ResolveMessage,
                                        _remark.Impact?.ResolveMessageImpact,
                                        _lastPublicationDate,
                                        _remark.GetReadingConfirmationCountState(Date.Now))
        UpdateRemarkEnabled(_remark.Enabled)
        UpdateIncludeInWebOutput(_remark.IncludeInWebOutput)
        UpdateExternalId(_remark.ExternalId)
        UpdateNotice(_remark.Notice)

        ' Online resource are hidden in category remark group settings
        If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) Then
            ' Origin is skipped for template edits, so lblOrigin keeps the not-available text
            ' from SetupUI.
            UpdateOrigin(_remark.Origin)
        End If

        ' Values that should not been changed if the remark is created from a template
        ' or if the remark is part of a template (category or registration option remarks) 
        If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) _
            AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) Then

            ' Initialize creation and modification date with now if new remark is started
            UpdateCreationDate(_remark.CreationDate)
            UpdateModificationDate(_remark.ModificationDate)

            ' Initialize remark creator and modifier
            UpdateRemarkCreator(_remark.CreatedBy)
            UpdateRemarkModifier(_remark.ModifiedBy)
        End If

        ' Initialize tags
        UpdateRemarkTags(_remark.Tags)

        ' Load remark values depending on the selected language
        ChangeLanguage(Nothing, False)
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Updates the start time of the remark.
    ''' </summary>
    ''' <param name="startTime">The new start time to show.</param>
    Private Sub UpdateStartTime(startTime As Date)
        dtpStartTime.Value = startTime
    End Sub

    ''' <summary>
    ''' Updates the end time of the remark.
    ''' </summary>
    ''' <param name="endTime">The new end time to show.</param>
    Private Sub UpdateEndTime(endTime As Date)
        dtpEndTime.Value = endTime
    End Sub

    ''' <summary>
    ''' Updates the reason of the remark.
    ''' </summary>
    ''' <param name="reason">The remark's reason.</param>
    Private Sub UpdateReason(reason As MultilingualString)
        ' Clone value, otherwise the original value is changed or removed
        _currentReason = DirectCast(reason.Clone, MultilingualString)
        ChangeLanguage(_currentCulture, False)
    End Sub

    ''' <summary>
    ''' Updates the message of the remark.
    ''' </summary>
    ''' <param name="message">The remark's message.</param>
    Private Sub UpdateMessage(message As MultilingualString)
        ' Clone value, otherwise the original value is changed or removed
        _currentMessage = DirectCast(message.Clone, MultilingualString)
        ChangeLanguage(_currentCulture, False)
    End Sub

    ''' <summary>
    ''' Changes the time specification of the current remark.
    ''' </summary>
    ''' <param name="timeSpecification">The new time specification.</param>
    Private Sub UpdateTimeSpecification(timeSpecification As TimeSpecification)
        Me._currentTimeSpecification = timeSpecification
        UpdateRemarkTimeSpecificationControl()
    End Sub

    ''' <summary>
    ''' Updates the remark impact chart.
    ''' </summary>
    ''' <param name="requiredConfirmation">The required confirmation type.</param>
    ''' <param name="isRemarkPublishedOnce">Indicates whether the remark has been published once.</param>
    ''' <param name="remarkImpact">The remark impact.</param>
    ''' <param name="readingConfirmationState">The reading confirmation request state.</param>
    Private Sub UpdateRemarkImpactChart(requiredConfirmation As ConfirmationType,
                                        isRemarkPublishedOnce As Boolean,
                                        remarkImpact As Impact,
                                        readingConfirmationState As ReadingConfirmationCountState)
        ' The chart is shown only when a confirmation is required and the remark was published
        ' at least once. A missing impact is then replaced by the default impact instead of
        ' hiding the chart.
        If requiredConfirmation <> ConfirmationType.None AndAlso isRemarkPublishedOnce Then
            If remarkImpact Is Nothing Then
                remarkImpact = Impact.CreateDefaultImpact()
            End If

            tlpRemarkImpact.Visible = True
            bclRemarkImpact.ChartLegend =
                remarkImpact.ToLongValueString(requiredConfirmation,
                                               isRemarkPublishedOnce,
                                               readingConfirmationState)
            bclRemarkImpact.Values = BarChart.CreateChartEntries(remarkImpact, requiredConfirmation)
        Else
            tlpRemarkImpact.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Updates the remark's content type.
    ''' </summary>
    ''' <param name="contentType">The remark's content type.</param>
    Private Sub UpdateRemarkContentType(contentType As RemarkContentType)
        For Each item As RemarkContentTypeItem In cmbRemarkContentType.Items
            ' If no item matches, the current selection (Default from SetupUI) is kept.
            If item.Value = contentType Then cmbRemarkContentType.SelectedItem = item
        Next
    End Sub

    ''' <summary>
    ''' Updates the state if the start time of the remark should be shown.
    ''' </summary>
    ''' <param name="showStartTime">The state for whether to show the start time.</param>
    Private Sub UpdateShowStartTime(showStartTime As Boolean)
        cbxHideStartTime.Checked = Not showStartTime
    End Sub

    ''' <summary>
    ''' Updates the state if the end time of the remark should be shown.
    ''' </summary>
    ''' <param name="showEndTime">the state for whether to show the end time.</param>
    Private Sub UpdateShowEndTime(showEndTime As Boolean)
        cbxHideEndTime.Checked = Not showEndTime
    End Sub

    ''' <summary>
    ''' Updates the state if the remark is enabled.
    ''' </summary>
    ''' <param name="isEnbaled">The state if the remark is enabled, otherwise it is disabled.</param>
    Private Sub UpdateRemarkEnabled(isEnbaled As Boolean)
        cbxRemarkEnabled.Checked = isEnbaled
    End Sub

    ''' <summary>
    ''' Updates the state of the output flag.
    ''' </summary>
    ''' <param name="includeInWebOutput">The output flag.</param>
    Private Sub UpdateIncludeInWebOutput(includeInWebOutput As Boolean)
        cbxIncludeInWebOutput.Checked = includeInWebOutput
    End Sub

    ''' <summary>
    ''' Updates the text displayed in the external identifier text box.
    ''' </summary>
    ''' <param name="externalId">The remark's external identifier.</param>
    Private Sub UpdateExternalId(externalId As String)
        txtExternalId.Text = externalId
    End Sub

    Private Sub UpdateNotice(notice As String)
        txtNotice.Text = notice
    End Sub

    ''' <summary>
    ''' Updates the displayed origin of the remark.
    ''' </summary>
    ''' <param name="origin">The remark's origin.</param>
    Private Sub UpdateOrigin(origin As String)
        ' A null or empty origin shows the not-available text.
        lblOrigin.Text = If(Not String.IsNullOrEmpty(origin), origin, Res.Common_NotAvailable)
    End Sub

    ''' <summary>
    ''' Updates the creation date of the remark.
    ''' </summary>
    ''' <param name="creationDate">The date on which the remark was created.</param>
    Private Sub UpdateCreationDate(creationDate As Date?)
        If creationDate.HasValue Then
            ' A missing creation date shows the not-available text. The modification date is
            ' not nullable and is always formatted.
            lblRemarkCreatedDate.Text = $"{creationDate.Value.ToShortDateString()} {creationDate.Value.ToShortTimeString()}"
        Else
            lblRemarkCreatedDate.Text = Res.Common_NotAvailable
        End If
    End Sub

    ''' <summary>
    ''' Updates the modification date of the remark.
    ''' </summary>
    ''' <param name="modificationDate">The date on which the remark was last modified.</param>
    Private Sub UpdateModificationDate(modificationDate As Date)
        lblRemarkModifiedDate.Text = $"{modificationDate.ToShortDateString()} {modificationDate.ToShortTimeString()}"
    End Sub

    ''' <summary>
    ''' Updates the creator of the remark.
    ''' </summary>
    ''' <param name="createdBy">The name of the creator.</param>
    Private Sub UpdateRemarkCreator(createdBy As String)
        lblRemarkCreator.Text = If(Not String.IsNullOrEmpty(createdBy), createdBy, Res.Common_NotAvailable)
    End Sub

    ''' <summary>
    ''' Updates the modifier the remark.
    ''' </summary>
    ''' <param name="modifiedBy">The name of the modifier.</param>
    Private Sub UpdateRemarkModifier(modifiedBy As String)
        lblRemarkModifier.Text = If(Not String.IsNullOrEmpty(modifiedBy), modifiedBy, Res.Common_NotAvailable)
    End Sub

    ''' <summary>
    ''' Updates the tags of the remark.
    ''' </summary>
    ''' <param name="tagsCollection">The remark's tag collection.</param>
    Private Sub UpdateRemarkTags(tagsCollection As TagsCollection)
        ' The last control in flpTags must be the create-tag button. It is kept while every
        ' tag control is removed. When _currentTags is empty the panel is left untouched.
        If _currentTags.Any() Then
            _currentTags.Clear()
            ' Save the last control since it is the create button
            Dim createTagButton = flpTags.Controls(flpTags.Controls.Count - 1)
            ' Clear all other controls
            flpTags.Controls.Clear()
            ' Add the create tag button
            flpTags.Controls.Add(createTagButton)
        End If

        ' Tags are added in the collection's enumeration order.
        For Each remarkTag In tagsCollection
            AddTag(remarkTag.Value.Content)
        Next
    End Sub

    ''' <summary>
    ''' Updates the resolve message of the remark.
    ''' </summary>
    ''' <param name="resolveMessage">The remark's resolve message.</param>
    Private Sub UpdateResolveMessage(resolveMessage As MobileResolveMessage)
        If resolveMessage IsNot Nothing Then
            InitializeResolveMessage(resolveMessage)
        Else
            ' Update duration settings
            numResolveMessageDuration.DurationInMinutes = 1440

            ' Update start time settings
            Dim currentDateTime = Date.Now
            dtpResolveMessageStartTime.Value = New Date(currentDateTime.Year, currentDateTime.Month,
                                                        currentDateTime.Day,
                                                        currentDateTime.Hour, currentDateTime.Minute, 0)
        End If

        ' The tab and its menu entry are kept opposite: a shown tab hides its menu entry, a
        ' hidden tab offers it.
        If resolveMessage IsNot Nothing Then
            tbcSettingsTabs.ShowTab(tabResolveMessage)
            tsmResolveMessage.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabResolveMessage)
            tsmResolveMessage.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Updates the registration options of the remark.
    ''' </summary>
    ''' <param name="registrationOptions">The remark's registration options.</param>
    Private Sub UpdateRegistrationOptions(registrationOptions As RegistrationOptionReferenceCollection)
        FillRegistrationOptionList(registrationOptions)

        ' The tab is shown only when options exist. Otherwise it is hidden and offered in the
        ' tab menu.
        If registrationOptions.Any Then
            tbcSettingsTabs.ShowTab(tabRegistrationOptions)
            tsmRegistrationOptions.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabRegistrationOptions)
            tsmRegistrationOptions.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Updates the categories of the remark.
    ''' </summary>
    ''' <param name="categories">The remark's category collection.</param>
    Private Function UpdateCategories(categories As CategoryReferenceCollection) As Boolean
        FillCategoryList(categories)

        ' The tab is shown only when categories exist. Otherwise it is hidden and offered in
        ' the tab menu.
        If categories.Any Then
            tbcSettingsTabs.ShowTab(tabCategories)
            tsmCategories.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabCategories)
            tsmCategories.Visible = True
        End If
    End Function

    ''' <summary>
    ''' Updates the status update list based on a status update collection.
    ''' </summary>
    ''' <param name="statusUpdates">The status update collection which defines the status updates which should be shown.</param>
    Private Sub UpdateStatusUpdates(statusUpdates As MobileStatusUpdateCollection)
        FillStatusUpdatesList(statusUpdates)

        ' The tab is shown only when status updates exist. Otherwise it is hidden and offered
        ' in the tab menu.
        If statusUpdates.Any Then
            tbcSettingsTabs.ShowTab(tabStatusUpdates)
            tsmStatusUpdates.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabStatusUpdates)
            tsmStatusUpdates.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Initializes the visibility and values of the status update impact chart.
    ''' </summary>
    Private Sub InitializeStatusUpdateImpactChart(requiredConfirmation As ConfirmationType,
                                                  isRemarkPublishedOnce As Boolean,
                                                  statusUpdates As MobileStatusUpdateCollection,
                                                  remarkLastPublicationDate As Date?)
        ' The status update chart appears only when confirmation is required, the remark was
        ' published and at least one saved status update counts as published for the given
        ' last publication date. An empty collection hides it.
        If requiredConfirmation <> ConfirmationType.None AndAlso isRemarkPublishedOnce _
            AndAlso statusUpdates.Any(
            Function(statusUpdateItem) statusUpdateItem.Value.PersistenceStatus <> PRIRADEX.Utils.Persistency.PersistenceStatus.[New] AndAlso
                                        statusUpdateItem.Value.IsPublishedOnce(remarkLastPublicationDate)) Then
            tlpStatusUpdateImpact.Visible = True
            UpdateStatusUpdateImpactChart()
        Else
            tlpStatusUpdateImpact.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Updates the resolve message impact chart.
    ''' </summary>
    ''' <param name="requiredConfirmation">The required confirmation type.</param>
    ''' <param name="isRemarkPublishedOnce">Indicates whether the remark has been published once.</param>
    ''' <param name="resolveMessage">The resolve message whose impact gets updated.</param>
    ''' <param name="resolveMessageImpact">The impact of the remark.</param>
    ''' <param name="remarkLastPublicationDate">The date and time on which the remark was published last time.</param>
    Private Sub UpdateResolveMessageImpactChart(requiredConfirmation As ConfirmationType,
                                                isRemarkPublishedOnce As Boolean,
                                                resolveMessage As MobileResolveMessage,
                                                resolveMessageImpact As Impact,
                                                remarkLastPublicationDate As Date?,
                                                readingConfirmationState As ReadingConfirmationCountState)
        ' The null check on resolveMessage comes before IsPublishedOnce, so AndAlso keeps the
        ' call from running on a missing resolve message.
        If requiredConfirmation <> ConfirmationType.None AndAlso isRemarkPublishedOnce _
            AndAlso resolveMessage IsNot Nothing AndAlso
            resolveMessage.IsPublishedOnce(remarkLastPublicationDate) Then
            tlpResolveMessageImpact.Visible = True

            ' Create default impact if impact is not initialized
            resolveMessageImpact = If(resolveMessageImpact, Impact.CreateDefaultImpact())

            ' Update values
            bclResolveMessageImpact.Values = BarChart.CreateChartEntries(resolveMessageImpact, requiredConfirmation)
            bclResolveMessageImpact.ChartLegend =
                resolveMessageImpact.ToLongValueString(requiredConfirmation,
                                                       resolveMessage.IsPublishedOnce(remarkLastPublicationDate),
                                                       readingConfirmationState)
        Else
            tlpResolveMessageImpact.Visible = False
        End If
    End Sub

#End Region

End Class
