Imports PRIRADEX.aws.Admin.Core
Imports System.Collections.ObjectModel
Imports PRIRADEX.aws.Admin.UI.WPF.Input
Imports PRIRADEX.aws.Admin.UI.WPF.TextFormatting
Imports PRIRADEX.aws.Admin.UI.WPF.EditorLocalization

Partial Friend Class frmRemark
   Inherits System.Windows.Forms.Form

#Region "GUI Helper Methods"

   ''' <summary>
   ''' One-time setup of control defaults, before any remark values are loaded. The date and user
   ''' labels start as "not available", and later loads may leave them that way.
   ''' </summary>
   Private Sub SetupUI()

      ' Save the default colors of the callout provider
      _calloutProviderDefaultBackColor = _cp.BackColor
      _calloutProviderDefaultLinkColor = _cp.LinkColor

      ' Set the appropriate color table for the current loaded Windows style for the menus
      cmsTabs.Renderer = New CustomToolStripRenderer

      ' Add event handlers to show / hide the save / cancel icons if the remark message changed
      AddHandler rtbMessage.KeyDown, AddressOf WpfTextBoxKeyDownOrUp
      AddHandler rtbMessage.KeyUp, AddressOf WpfTextBoxKeyDownOrUp
      AddHandler rtbResolveMessage.KeyDown, AddressOf WpfTextBoxKeyDownOrUp
      AddHandler rtbResolveMessage.KeyUp, AddressOf WpfTextBoxKeyDownOrUp

      UpdateSaveAndPublishButtonVisibility()

      ' Setup the UI depending on the mode
      Select Case _editMode
         Case EditMode.Create
            Text = My.Resources.frmRemark_Title_CreateRemark
            Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)

         Case EditMode.Modify
            ' When creating from a template, the dialog still runs in modify mode, but it should look like in the frmRemark_Title_CreateRemark mode
            If _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) Then
               Text = My.Resources.frmRemark_Title_CreateRemark
               Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)
            Else
               ' The title contains the default-language text of the reason, not the text of the
               ' current culture.
               Text = String.Format(My.Resources.frmRemark_Title_EditRemark, Remark.Reason.Default)
               Icon = NativeMethods.IconFromBitmap(My.Resources.NoteEdit)
            End If
      End Select

      ' If there is more than one culture
      ShowLocalizationEditorLinks(AvailableCultures.Count > 0)

      ' Aligns the datetimepickers
      dtpStartTime.ApplyFormat(True, False)
      dtpEndTime.ApplyFormat(True, False)

      ' Set the remark time specification control values
      UpdateRemarkTimeSpecificationControl()

      ' Get the maximum number of characters that are allowed, for the reason of the remark
      ' If there are existing remark groups, take the maximum value from the list
      If Me._remark.RemarkGroup Is Nothing Then
         Dim maxReasonLength As Integer = Core.Constants.DEFAULT_MAXIMUM_REMARK_REASON_LENGTH
         If RemarkGroups.List.Any Then
            ' A group whose RemarkReasonMaximumLength is null counts as Int32.MaxValue, so it
            ' never lowers the minimum. For example, limits 80, null and 120 give 80. If every
            ' group is null, the result is Int32.MaxValue. The default of 50 applies only when the
            ' list is empty.
            maxReasonLength = RemarkGroups.List.Min(Function(remarkGroup) If(remarkGroup.Value.RemarkReasonMaximumLength, Int32.MaxValue))
         End If

         Dim maxMobileReasonLength As Integer = Core.Constants.DEFAULT_MAXIMUM_REMARK_REASON_LENGTH
         If MobileRemarkGroups.List.Any Then
            maxMobileReasonLength = MobileRemarkGroups.List.Min(Function(remarkGroup) If(remarkGroup.Value.RemarkReasonMaximumLength, Int32.MaxValue))
         End If

         ' Takes the smaller of the desktop and mobile limits, so the reason fits both. For
         ' example, 80 and 60 give a MaxLength of 60.
         txtReason.MaxLength = If(maxReasonLength > maxMobileReasonLength, maxMobileReasonLength, maxReasonLength)
      Else
         ' With a group already assigned, only that group's limit counts. A null limit means the
         ' reason length is unbounded.
         If Me._remark.RemarkGroup.RemarkReasonMaximumLength.HasValue Then
            txtReason.MaxLength = Me._remark.RemarkGroup.RemarkReasonMaximumLength.Value
         Else
            txtReason.MaxLength = Int32.MaxValue
         End If
      End If

      ' Setup RemarkContentType
      cmbRemarkContentType.DisplayMember = NameOf(RemarkContentTypeItem.Caption)
      cmbRemarkContentType.ValueMember = NameOf(RemarkContentTypeItem.Value)
      ' Enum values are iterated as Integer. Each value gets one item, and Normal is the
      ' preselected default.
      For Each contentType As Integer In [Enum].GetValues(GetType(RemarkContentType))
         Dim item As New RemarkContentTypeItem(CType(contentType, RemarkContentType).GetCaption(), CType(contentType, RemarkContentType))
         cmbRemarkContentType.Items.Add(item)

         ' Set the default selected item
         If contentType = RemarkContentType.Default Then
            cmbRemarkContentType.SelectedItem = item
         End If
      Next

      ' ResolveMessage starttime datetimepicker
      dtpResolveMessageStartTime.ApplyFormat(True, False)
      ' Gives the resolve message picker the same size as the start time picker, so the two line
      ' up.
      dtpResolveMessageStartTime.ClientSize = dtpStartTime.ClientSize
      dtpResolveMessageStartTime.MaximumSize = dtpStartTime.Size

      ' Setup ResolveMessageContentType
      cmbResolveMessageContentType.DisplayMember = NameOf(ResolveMessageContentTypeItem.Caption)
      cmbResolveMessageContentType.ValueMember = NameOf(ResolveMessageContentTypeItem.Value)
      For Each contentType As Integer In [Enum].GetValues(GetType(ResolveMessageContentType))
         Dim item As New ResolveMessageContentTypeItem(CType(contentType, ResolveMessageContentType).GetCaption(), CType(contentType, ResolveMessageContentType))
         cmbResolveMessageContentType.Items.Add(item)

         ' Set the default selected item
         If contentType = ResolveMessageContentType.Default Then
            cmbResolveMessageContentType.SelectedItem = item
         End If
      Next

      ' Setup application lists
      dgvApplications.AllowNewItems = True
      dgvApplications.AllowGroupSelection = True

      ' Setup KillTypeComboBox
      tkbKillType.SelectedValue = KillType.None

      ' Add an appropriate tooltip to the different limit usage pictureboxes, if they are disabeld
      Dim limitUsageToolTip As New ToolTip
      limitUsageToolTip.SetToolTip(pbxLimitUsage, My.Resources.frmRemark_LimitUsageDisabledByProcessTermination)

      ' Setup restrictions datagridviews
      lblNetworkIgnoreGlobalRestrictions.Visible = False
      dgvNetwork.ToggleSortEx(clmNetworkRestrictionType, Nothing)

      lblDirectoryServiceObjectIgnoreGlobalRestrictions.Visible = False
      dgvDirectoryServiceObjects.ToggleSortEx(clmDirectoryServiceObjectRestrictionType, Nothing)

      ' The info panel only appears when more than one directory service is configured.
      pnlDirectoryServiceInfo.Visible = Settings.Instance.DirectoryServices.Count > 1
      lblDirectoryServiceAttributeIgnoreGlobalRestrictions.Visible = False
      dgvDirectoryServiceAttributes.ToggleSortEx(clmDirectoryServiceAttributeRestrictionType, Nothing)

      lblRegistryIgnoreGlobalRestrictions.Visible = False
      dgvRegistry.ToggleSortEx(clmRegistryRestrictionType, Nothing)

      ' Set default label values for the details label
      lblRemarkCreatedDate.Text = My.Resources.Common_NotAvailable
      lblRemarkCreator.Text = My.Resources.Common_NotAvailable
      lblRemarkModifiedDate.Text = My.Resources.Common_NotAvailable
      lblRemarkModifier.Text = My.Resources.Common_NotAvailable
      lblOrigin.Text = My.Resources.Common_NotAvailable

   End Sub

   Private Sub UpdateSaveAndPublishButtonVisibility()
      ' Shown only outside template editing and only when the command line supplied an action
      ' parameter.
      btnSaveAndPublish.Visible = Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso CommandLineInterface.Instance.ActionParameter IsNot Nothing
   End Sub

#End Region

#Region "Updating the GUI"

   ''' <summary>Refreshes the content of the dialog.</summary>
   Private Sub InitializeRemark(remarkType As RemarkType)

      Dim now As DateTime = DateTime.Now
      ' Drops seconds and milliseconds. For example, 10:42:37.512 becomes 10:42:00. Start and end
      ' get the same value, so a new remark starts with a zero-length span.
      Dim rounded As New DateTime(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0)
      dtpStartTime.Value = rounded
      dtpEndTime.Value = rounded

      ' Update the remark information
      _remark.Type = remarkType
      ' Read back from the pickers rather than from the rounded value, so the remark and the
      ' controls hold the same times.
      _remark.StartTime = dtpStartTime.Value
      _remark.EndTime = dtpEndTime.Value
      _remark.AutoClose = cbxAutoClose.Checked
      _remark.WarnOnceOnly = cbxWarnOnceOnly.Checked
      _remark.KillType = KillType.None
      _remark.ShowOnlyOncePerApplication = cbxShowOnlyOncePerApplication.Checked
      _remark.TimeSpecification = _currentTimeSpecification
      _remark.ShowStartTime = Not cbxHideStartTime.Checked
      _remark.ShowEndTime = Not cbxHideEndTime.Checked

      ' Apply default values if a remark group is set
      _remark.RequiredConfirmation = If(_remark.RemarkGroup IsNot Nothing, _remark.RemarkGroup.RequiredConfirmation, ConfirmationType.None)
      _remark.IncludeInWebOutput = _remark.RemarkGroup Is Nothing OrElse _remark.RemarkGroup.IncludeNewRemarksInWebOutput

   End Sub

   ''' <summary>
   ''' When creating the remark, the properties (like texts) are not set, so update
   ''' the empty fields with the values of the remark that are initialized because
   ''' of the settings.
   ''' </summary>
   ''' <remarks>We cannot set <see cref="_currentReason">_currentReason</see> or each other
   ''' variable here, because the Default-Property would come up in the textbox. This
   ''' would never be possible to change,because the default property cannot replaced by
   ''' its language property, whilst there is no language property set in the xml file.
   ''' </remarks>
   Private Sub UpdateDialogValues()

      Me.SuspendLayout()

      UpdateAvailableCultures(_remark.Message.AvailableCultures)

      ' Must run before the early warning, status update and resolve message chart calls below,
      ' because they read Me._lastPublicationDate.
      UpdateLastPublicationDate(_remark.LastPublicationDate)

      UpdateTimeSpecification(_remark.TimeSpecification)
      UpdateStartTime(_remark.StartTime)
      UpdateEndTime(_remark.EndTime)

      UpdateReason(_remark.Reason)
      UpdateMessage(_remark.Message)
      UpdateRemarkImpactChart(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.Impact?.RemarkImpact, _remark.GetReadingConfirmationCountState(DateTime.Now))

      UpdateRemarkContentType(_remark.ContentType)

      UpdateRemarkPresentationType(_remark.PresentationType)
      UpdateShowStartTime(_remark.ShowStartTime)
      UpdateShowEndTime(_remark.ShowEndTime)
      UpdateInsertionDuration(_remark.InsertionDuration)
      UpdateFullscreenCountdown(_remark.FullscreenCountdown)
      RefreshFullscreenSettings()
      RefreshInsertionSettings()

      UpdateWarnOnlyOnce(_remark.WarnOnceOnly)
      UpdateWarnings(_remark.Warnings)
      InitializeEarlyWarningImpactChart(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.Warnings, Me._lastPublicationDate)

      UpdateStatusUpdates(_remark.StatusUpdates)
      InitializeStatusUpdateImpactChart(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.StatusUpdates, Me._lastPublicationDate)

      UpdateResolveMessage(_remark.ResolveMessage)
      UpdateResolveMessageImpactChart(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.ResolveMessage, _remark.Impact?.ResolveMessageImpact, Me._lastPublicationDate, _remark.GetReadingConfirmationCountState(DateTime.Now))

      ' ALL Restrictions-related setting is handled here to prevent multiple layout-pass-executionsin the ui-layout
      UpdateRemarkKillType(_remark.KillType)
      UpdateShowOnlyOncePerApplication(_remark.ShowOnlyOncePerApplication)
      UpdateApplications(_remark.Applications, _remark.ApplicationGroups)

      UpdateNetworkRestrictions(_remark.NetworkRestrictions)
      ToggleGlobalRestrictions(dgvNetwork, _remark.IgnoreGlobalRestrictions, clmNetworkIsGlobalRestriction)

      UpdateDirectoryServiceObjectsRestrictions(_remark.DirectoryServiceObjectRestrictions)
      ToggleGlobalRestrictions(dgvDirectoryServiceObjects, _remark.IgnoreGlobalRestrictions, clmDirectoryServiceObjectIsGlobalRestriction)

      UpdateDirectoryServiceAttributeRestrictions(_remark.DirectoryServiceAttributeRestrictions)
      ToggleGlobalRestrictions(dgvDirectoryServiceAttributes, _remark.IgnoreGlobalRestrictions, clmDirectoryServiceAttributeIsGlobalRestriction)

      UpdateRegistryRestrictions(_remark.RegistryRestrictions)
      ToggleGlobalRestrictions(dgvRegistry, _remark.IgnoreGlobalRestrictions, clmRegistryIsGlobalRestriction)

      UpdateExternalRecipients(_remark.EmailRecipients, _remark.MicrosoftTeamsRecipients)

      Me.ResumeLayout()

      ' Show the correct enabled settings for the remark
      If _editMode = EditMode.Create Then
         ' New created remarks are always enabled
         cbxRemarkEnabled.Checked = True
      Else
         ' Existing remarks keep their stored enabled state.
         UpdateRemarkEnabled(_remark.Enabled)
      End If

      UpdateIgnoreGlobalRestrictions(_remark.IgnoreGlobalRestrictions)
      UpdateAutoClose(_remark.AutoClose)
      UpdateExternalId(_remark.ExternalId)
      UpdateNotice(_remark.Notice)

      ' Template edits leave the origin label at the value set in SetupUI.
      If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) Then
         UpdateOrigin(_remark.Origin)
      End If

      ' Template edits and creation from a template both skip the audit fields, so their labels
      ' keep the value set in SetupUI.
      If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) Then
         UpdateCreationDate(_remark.CreationDate)
         UpdateModificationDate(_remark.ModificationDate)
         UpdateRemarkCreator(_remark.CreatedBy)
         UpdateRemarkModifier(_remark.ModifiedBy)
      End If

      ' Do not overwrite tags, but load new tags
      For Each remarkTag In _remark.Tags
         AddTag(remarkTag.Value.Content)
      Next

      UpdateIncludeInWebOutput(_remark.IncludeInWebOutput)

      UpdateRemarkTags(_remark.Tags)

      ChangeLanguage(Nothing, False)

   End Sub

   Private Sub UpdateStartTime(startTime As DateTime)
      dtpStartTime.Value = startTime
   End Sub

   Private Sub UpdateEndTime(endTime As DateTime)
      dtpEndTime.Value = endTime
   End Sub

   Private Sub UpdateTimeSpecification(timeSpecification As TimeSpecification)
      ' Stored before the control update, because UpdateRemarkTimeSpecificationControl takes no
      ' argument and works from the current state.
      _currentTimeSpecification = timeSpecification
      UpdateRemarkTimeSpecificationControl()
   End Sub

   Private Sub UpdateReason(reason As MultilingualString)
      _currentReason = reason.Clone
      ChangeLanguage(_currentCulture, False)

      ' We do not want to fire the title changed event so do not set _remark.Reason
   End Sub

   Private Sub UpdateMessage(message As MultilingualString)
      _currentMessage = message.Clone
      ChangeLanguage(_currentCulture, False)

   End Sub

   ''' <summary>
   ''' Updates the remark impact chart.
   ''' </summary>
   ''' <param name="requiredConfirmation">Confirmation level.</param>
   ''' <param name="isRemarkPublishedOnce">Checks whether the remark was published or not.</param>
   ''' <param name="readingConfirmationState">The value of the reading confirmation state.</param>
   ''' <param name="remarkImpact">Impact of the remark.</param>
   Private Sub UpdateRemarkImpactChart(requiredConfirmation As ConfirmationType, isRemarkPublishedOnce As Boolean, remarkImpact As Impact, readingConfirmationState As ReadingConfirmationCountState)
      ' The inline If is true only when a confirmation is required and the remark was published at
      ' least once. In every other case the chart is hidden.
      If If(requiredConfirmation = ConfirmationType.None, False, isRemarkPublishedOnce) Then
         ' A published remark with no impact data still gets a chart, built from the default
         ' impact, instead of being hidden.
         If remarkImpact Is Nothing Then
            remarkImpact = Impact.CreateDefaultImpact
         End If

         tlpRemarkImpact.Visible = True
         bclRemarkImpact.ChartLegend = remarkImpact.ToLongValueString(requiredConfirmation, isRemarkPublishedOnce, readingConfirmationState)
         bclRemarkImpact.Values = BarChart.CreateChartEntries(remarkImpact, requiredConfirmation)
      Else
         tlpRemarkImpact.Visible = False
      End If
   End Sub

   ''' <summary>
   ''' Initializes the early warnings impact chart
   ''' </summary>
   ''' <param name="requiredConfirmation">Confirmation level.</param>
   ''' <param name="isRemarkPublishedOnce">Checks whether the remark was published or not.</param>
   ''' <param name="warnings">Collection of early warnings.</param>
   ''' <remarks>
   ''' It checks the state of <see cref="ConfirmationType"></see> and whether
   ''' any early warning was published once.
   ''' </remarks>
   Private Sub InitializeEarlyWarningImpactChart(requiredConfirmation As ConfirmationType, isRemarkPublishedOnce As Boolean, warnings As WarningCollection, remarkLastPublicationDate As Nullable(Of Date))
      ' Beyond the remark-level condition, at least one warning must count as published relative
      ' to the remark's last publication date. Otherwise the chart stays hidden.
      If If(requiredConfirmation = ConfirmationType.None, False, isRemarkPublishedOnce) AndAlso warnings.Any(Function(wt) wt.Value.IsPublishedOnce(remarkLastPublicationDate)) Then
         tlpWarningImpact.Visible = True
         UpdateWarningImpactChart()
      Else
         tlpWarningImpact.Visible = False
      End If
   End Sub

   ''' <summary>
   ''' Initializes the status updates impact chart.
   ''' </summary>
   ''' <param name="requiredConfirmation">Confirmation level.</param>
   ''' <param name="isRemarkPublishedOnce">Checks whether the remark was published or not.</param>
   ''' <param name="statusUpdates">Collections of status updates.</param>
   ''' <remarks>
   ''' It checks the state of <see cref="ConfirmationType"></see> and whether
   ''' any status update was published once.
   ''' </remarks>
   Private Sub InitializeStatusUpdateImpactChart(requiredConfirmation As ConfirmationType, isRemarkPublishedOnce As Boolean, statusUpdates As StatusUpdateCollection, remarkLastPublicationDate As Nullable(Of Date))
      ' Same rule as the early warnings: at least one status update must count as published
      ' relative to the remark's last publication date.
      If If(requiredConfirmation = ConfirmationType.None, False, isRemarkPublishedOnce) AndAlso statusUpdates.Any(Function(u) u.Value.IsPublishedOnce(remarkLastPublicationDate)) Then
         tlpStatusUpdateImpact.Visible = True
         UpdateStatusUpdateImpactChart()
      Else
         tlpStatusUpdateImpact.Visible = False
      End If

   End Sub

   ''' <summary>
   ''' Updates the resolve message impact chart.
   ''' </summary>
   ''' <param name="requiredConfirmation">Confirmation level.</param>
   ''' <param name="isRemarkPublishedOnce">Checks whether the remark was published or not.</param>
   ''' <param name="resolveMessage">Resolve message impact.</param>
   ''' <param name="resolveMessageImpact">Resolve message impact details.</param>
   ''' <param name="remarkLastPublicationDate">The last publication date of the remark.</param>
   ''' <param name="readingConfirmationState">The value of the reading confirmation state.</param>
   Private Sub UpdateResolveMessageImpactChart(requiredConfirmation As ConfirmationType, isRemarkPublishedOnce As Boolean, resolveMessage As ResolveMessage, resolveMessageImpact As Impact, remarkLastPublicationDate As Nullable(Of Date), readingConfirmationState As ReadingConfirmationCountState)

      ' The Nothing check must come before IsPublishedOnce, because AndAlso short-circuits and a
      ' remark without a resolve message would otherwise fail here.
      If If(requiredConfirmation = ConfirmationType.None, False, isRemarkPublishedOnce) AndAlso resolveMessage IsNot Nothing AndAlso resolveMessage.IsPublishedOnce(remarkLastPublicationDate) Then

         tlpResolveMessageImpact.Visible = True

         If resolveMessageImpact Is Nothing Then
            resolveMessageImpact = Impact.CreateDefaultImpact
         End If

         bclResolveMessageImpact.Values = BarChart.CreateChartEntries(resolveMessageImpact, requiredConfirmation)
         ' The legend uses the resolve message's own publication state, not isRemarkPublishedOnce.
         bclResolveMessageImpact.ChartLegend = resolveMessageImpact.ToLongValueString(requiredConfirmation, resolveMessage.IsPublishedOnce(remarkLastPublicationDate), readingConfirmationState)
      Else
         tlpResolveMessageImpact.Visible = False
      End If
   End Sub

   ''' <summary>Sets the checked state of cbxShowOnlyOncePerApplication.</summary>
   Private Sub UpdateShowOnlyOncePerApplication(showOnlyOncePerApplication As Boolean)
      cbxShowOnlyOncePerApplication.Checked = showOnlyOncePerApplication
   End Sub

   ''' <summary>Sets the checked state of cbxRemarkEnabled.</summary>
   Private Sub UpdateRemarkEnabled(isEnabled As Boolean)
      cbxRemarkEnabled.Checked = isEnabled
   End Sub

   ''' <summary>Sets the checked state of cbxIgnoreGlobalRestrictions.</summary>
   Private Sub UpdateIgnoreGlobalRestrictions(ignoreGlobalRestrictions As Boolean)
      cbxIgnoreGlobalRestrictions.Checked = ignoreGlobalRestrictions
   End Sub

   ''' <summary>Sets the checked state of cbxAutoClose.</summary>
   Private Sub UpdateAutoClose(autoClose As Boolean)
      cbxAutoClose.Checked = autoClose
   End Sub

   ''' <summary>
   ''' Sets the value of txtExternalID.
   ''' </summary>
   Private Sub UpdateExternalId(externalId As String)
      txtExternalId.Text = externalId
   End Sub

   ''' <summary>
   ''' Sets the value of txtNotice.
   ''' </summary>
   Private Sub UpdateNotice(notice As String)
      txtNotice.Text = notice
   End Sub

   ''' <summary>
   ''' Sets the value of lblOrigin.
   ''' </summary>
   Private Sub UpdateOrigin(origin As String)
      ' Null and empty both show the "not available" text.
      lblOrigin.Text = If(Not String.IsNullOrEmpty(origin), origin, My.Resources.Common_NotAvailable)
   End Sub

   ''' <summary>
   ''' Sets the value of lblRemarkCreatedDate.
   ''' </summary>
   Private Sub UpdateCreationDate(creationDate As Nullable(Of DateTime))
      ' A missing creation date shows the "not available" text instead of a date.
      If creationDate.HasValue Then
         lblRemarkCreatedDate.Text = $"{creationDate.Value.ToShortDateString} {creationDate.Value.ToShortTimeString}"
      Else
         lblRemarkCreatedDate.Text = My.Resources.Common_NotAvailable
      End If
   End Sub

   ''' <summary>
   ''' Sets the value of lblRemarkModifiedDate.
   ''' </summary>
   Private Sub UpdateModificationDate(modificationDate As DateTime)
      lblRemarkModifiedDate.Text = $"{modificationDate.ToShortDateString} {modificationDate.ToShortTimeString}"
   End Sub

   ''' <summary>
   ''' Sets the value of lblRemarkCreator.
   ''' </summary>
   Private Sub UpdateRemarkCreator(createdBy As String)
      lblRemarkCreator.Text = If(Not String.IsNullOrEmpty(createdBy), createdBy, My.Resources.Common_NotAvailable)
   End Sub

   ''' <summary>
   ''' Sets the value of lblRemarkModifier.
   ''' </summary>
   Private Sub UpdateRemarkModifier(modifiedBy As String)
      lblRemarkModifier.Text = If(Not String.IsNullOrEmpty(modifiedBy), modifiedBy, My.Resources.Common_NotAvailable)
   End Sub

   ''' <summary>
   ''' Sets the check state of cbxIncludeInWebOutput.
   ''' </summary>
   Private Sub UpdateIncludeInWebOutput(includeInWebOutput As Boolean)
      cbxIncludeInWebOutput.Checked = includeInWebOutput
   End Sub

   ''' <summary>
   ''' Updates the tags.
   ''' </summary>
   Private Sub UpdateRemarkTags(tagsCollection As TagsCollection)
      ' Remove the tags that are already shown, but keep the add tag button
      If Me._currentTags.Any Then

         Me._currentTags.Clear()
         ' The add-tag button is assumed to be the last control in flpTags. It is saved, the panel
         ' is cleared, and the button is put back before the tags are re-added. When _currentTags
         ' is empty the panel is left untouched.
         Dim addTagButton = Me.flpTags.Controls.Item(Me.flpTags.Controls.Count - 1)
         Me.flpTags.Controls.Clear()
         Me.flpTags.Controls.Add(addTagButton)
      End If

      For Each remarkTag In tagsCollection
         ' Do not overwrite tags, but load new tags
         AddTag(remarkTag.Value.Content)
      Next
   End Sub

   Private Sub UpdateLastPublicationDate(lastPublicationDate As Date?)
      _lastPublicationDate = lastPublicationDate
   End Sub

   Private Sub UpdateRemarkContentType(contentType As RemarkContentType)
      For Each item As RemarkContentTypeItem In cmbRemarkContentType.Items
         If item.Value = contentType Then
            cmbRemarkContentType.SelectedItem = item
         End If
      Next


   End Sub

   Private Sub UpdateRemarkPresentationType(presentationType As PresentationType)
      ' Exactly one radio button is checked for the three known types. Any other value leaves all
      ' three unchecked.
      irbFullscreen.Checked = (presentationType = PresentationType.Fullscreen)
      irbInsertion.Checked = (presentationType = PresentationType.Insertion)
      irbSilent.Checked = (presentationType = PresentationType.Silent)
   End Sub

   Private Sub UpdateShowStartTime(showStartTime As Boolean)
      cbxHideStartTime.Checked = Not showStartTime
   End Sub

   Private Sub UpdateShowEndTime(showEndTime As Boolean)
      cbxHideEndTime.Checked = Not showEndTime
   End Sub

   Private Sub UpdateInsertionDuration(insertionDuration As Duration?)
      ' Stored before RefreshInsertionSettings, which takes no argument. A null duration is passed
      ' through unchanged.
      Me._insertionDuration = insertionDuration
      RefreshInsertionSettings()
   End Sub

   Private Sub UpdateFullscreenCountdown(fullscreenCountdown As Integer?)
      ' Stored before RefreshFullscreenSettings, which takes no argument. A null countdown is
      ' passed through unchanged.
      Me._fullscreenCountdown = fullscreenCountdown
      RefreshFullscreenSettings()
   End Sub

   Private Sub UpdateWarnOnlyOnce(warnOnlyOnce As Boolean)
      cbxWarnOnceOnly.Checked = warnOnlyOnce
   End Sub

   ''' <summary>
   ''' Sets the controls for resolve messaages.
   ''' </summary>
   ''' <param name="resolveMessage">Resolve message object that contains the values of a resolve message.</param>
   ''' <remarks>This function sets the delay of resolve message presentation, the presentation type
   ''' and the time specification of a resolve message.</remarks>
   Private Sub InitializeResolveMessage(resolveMessage As ResolveMessage)

      ' The control is set in minutes, so DisplayDuration is taken as a count of minutes.
      numResolveMessageDuration.DurationInMinutes = resolveMessage.DisplayDuration

      Dim now As DateTime

      Select Case resolveMessage.PresentationType
         Case PresentationType.Fullscreen
            rdbResolveMessageFullscreen.Checked = True

         Case PresentationType.Insertion
            rdbResolveMessageInsertion.Checked = True

         Case PresentationType.Silent
            rdbResolveMessageSilent.Checked = True
      End Select

      Select Case resolveMessage.StartTime.Type
         Case ResolveMessageTime.TimeType.RemarkEndTime
            rdbResolveMessageStartTimeRemarkEndTime.Checked = True
            dtpResolveMessageStartTime.Enabled = False
         Case ResolveMessageTime.TimeType.SpecificDate
            rdbResolveMessageStartTimeSpecific.Checked = True
            dtpResolveMessageStartTime.Enabled = True
         Case Else
            ' Only RemarkEndTime and SpecificDate are handled. Any other start time type aborts
            ' loading of the resolve message.
            Throw New ArgumentException("Unexpected resolve message start time type (D943)")
      End Select
      now = DateTime.Now
      ' For RemarkEndTime the picker is disabled but still gets a value: the current time rounded
      ' down to the minute.
      dtpResolveMessageStartTime.Value = If(resolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, resolveMessage.StartTime.Value, New DateTime(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0))

      ' Only set the message if resolve message has content
      If resolveMessage.Content IsNot Nothing Then
         _currentResolveMessageMessage = resolveMessage.Content.Clone
         ChangeLanguage(_currentCulture, False)
      End If
      chkWithResolveMessage.Checked = (resolveMessage.Content IsNot Nothing)

      ' Update the resolve message content type
      For Each item As ResolveMessageContentTypeItem In cmbResolveMessageContentType.Items
         If item.Value = resolveMessage.ContentType Then
            cmbResolveMessageContentType.SelectedItem = item
         End If
      Next

   End Sub

   Private Sub UpdateWarnings(warnings As WarningCollection)

      FillWarningsList(warnings)

      ' The tab and the menu entry for adding warnings are never visible together. The tab shows
      ' only when warnings exist, and the menu entry only when there are none.
      If warnings.Count > 0 Then
         tbcSettingsTabs.ShowTab(tabWarning)
         tsmWarnings.Visible = False
      Else
         ' In this case (see above) the list is empty, remove the tab page and show the add warning page
         tbcSettingsTabs.HideTab(tabWarning)
         tsmWarnings.Visible = True
      End If
   End Sub

   Private Sub UpdateStatusUpdates(statusUpdates As StatusUpdateCollection)

      FillStatusUpdatesList(statusUpdates)

      ' Same rule as for warnings: either the status update tab or its add entry in the menu is
      ' visible, never both.
      If statusUpdates.Count > 0 Then
         tbcSettingsTabs.ShowTab(tabStatusUpdates)
         tsmStatusUpdates.Visible = False
      Else
         ' In this case (see above) the list is empty, remove the tab page and show the add statusupdates page
         tbcSettingsTabs.HideTab(tabStatusUpdates)
         tsmStatusUpdates.Visible = True
      End If
   End Sub

#End Region
End Class
