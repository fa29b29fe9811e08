' Writes the editor's control values back onto a remark and decides whether the editor differs
' from the remark it was opened with. CommitUiChangesToRemark and CheckRemarkModifications read
' the same controls and the same working dictionaries (_networkRestrictions, _emailRecipients,
' _currentTags and others), and both re-run themselves on the UI thread through Invoke when called
' from another thread. A hidden settings tab counts as "no entries" in both methods: commit passes
' empty lists for it, and the check treats any stored entries behind a hidden tab as a change.
' Smaller helpers keep the time-specification link in step with _currentTimeSpecification, report
' errors through the form's accessible name, map the radio buttons to a presentation type and show
' the callout with fallback colours.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Facades
Imports PRIRADEX.aws.Admin.UI.My

Partial Friend Class frmRemark
    Inherits System.Windows.Forms.Form

#Region "Methods (7)"

    ''' <summary>
    ''' Puts the error text into the form's accessible name and raises a NameChange event, so
    ''' accessibility clients are told the name changed and can read the message.
    ''' </summary>
    Private Sub NotifyAccessibilityControlError(message As String)
        Me.AccessibleName = message

        Me.AccessibilityNotifyClients(AccessibleEvents.NameChange, -1)
    End Sub

    ''' <summary>
    ''' Clears the accessible name but raises no event, so clients only see the cleared name when
    ''' they next read it.
    ''' </summary>
    Private Sub ResetAccessibilityControlError()
        Me.AccessibleName = Nothing
    End Sub

    ''' <summary>
    ''' Overwrites targetRemark in place with the editor state, section by section. Reason and
    ''' message are set from clones of the form's working strings, not from the working instances
    ''' themselves. LastUpdate is copied from _initialRemark, not from the controls. Each collection
    ''' is rebuilt from scratch as a list and handed to AddOrUpdate. When a tab is hidden, that list
    ''' stays empty.
    ''' </summary>
    Private Sub CommitUiChangesToRemark(targetRemark As Remark)
        If (InvokeRequired) Then
            ' Invoke blocks until the UI thread has run this method with the same remark, so a
            ' worker-thread caller finds the remark fully written when the call returns.
            Invoke(New Action(Of Remark)(AddressOf CommitUiChangesToRemark), targetRemark)
        Else
            ' Save event settings

            ' Type
            targetRemark.Type = RemarkType

            ' Time specification
            targetRemark.TimeSpecification = _currentTimeSpecification

            ' Start time
            targetRemark.StartTime = dtpStartTime.Value

            ' End time
            targetRemark.EndTime = dtpEndTime.Value

            ' Reason
            targetRemark.SetReason(DirectCast(_currentReason.Clone(), MultilingualString))

            ' Message
            targetRemark.SetMessage(DirectCast(_currentMessage.Clone(), MultilingualString))

            ' Content Type
            targetRemark.ContentType = DirectCast(cmbRemarkContentType.SelectedItem, RemarkContentTypeItem).Value

            ' Keep the last modification time of the initial remark
            targetRemark.LastUpdate = _initialRemark.LastUpdate

            ' Presentation type
            If irbInsertion.Checked Then
                ' Insertion is tested before Silent. When neither is checked, including when no
                ' radio is checked at all, the remark is stored as Fullscreen.
                ' GetCurrentRemarkPresentationType would return None for that same state.
                targetRemark.PresentationType = PresentationType.Insertion
            ElseIf irbSilent.Checked Then
                targetRemark.PresentationType = PresentationType.Silent
            Else
                targetRemark.PresentationType = PresentationType.Fullscreen
            End If

            ' ShowStartTime
            targetRemark.ShowStartTime = Not cbxHideStartTime.Checked

            ' ShowEndTime
            targetRemark.ShowEndTime = Not cbxHideEndTime.Checked

            ' InsertionDuration
            targetRemark.InsertionDuration = _insertionDuration

            ' FullscreenCountdown
            targetRemark.FullscreenCountdown = _fullscreenCountdown

            ' Warnings
            Dim warnings = New List(Of Warning)
            ' With the warnings tab hidden, WarnOnceOnly keeps whatever value the target already
            ' had, while AddOrUpdate still receives an empty list.
            If (tbcSettingsTabs.IsTabVisible(tabWarning)) Then
                targetRemark.WarnOnceOnly = cbxWarnOnceOnly.Checked

                For Each row As DataGridViewRow In dgvWarnings.Rows
                    ' Each grid row is expected to carry a Warning object in the warning column. A
                    ' cell holding another type makes CType throw InvalidCastException.
                    warnings.Add(CType(row.Cells(clmWarning.Index).Value, Warning))
                Next
            End If
            targetRemark.Warnings.AddOrUpdate(warnings)

            ' Status updates
            Dim statusUpdates = New List(Of StatusUpdate)
            ' Status updates follow the same pattern as warnings: rows are collected only when the
            ' tab is visible, otherwise an empty list is passed.
            If (tbcSettingsTabs.IsTabVisible(tabStatusUpdates)) Then
                For Each row As DataGridViewRow In dgvStatusUpdates.Rows
                    Dim statusUpdateItem As StatusUpdate = DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)
                    statusUpdates.Add(statusUpdateItem)
                Next
            End If
            targetRemark.StatusUpdates.AddOrUpdate(statusUpdates)

            ' Resolve message 
            Dim remarkResolveMessage As ResolveMessage = Nothing
            If (tbcSettingsTabs.IsTabVisible(tabResolveMessage)) Then
                ' With the "with message" box unchecked, the resolve message is still created but
                ' its content is Nothing.
                Dim rmMsg As MultilingualString = If(chkWithResolveMessage.Checked, DirectCast(_currentResolveMessageMessage.Clone(), MultilingualString), Nothing)
                ' CreationDate is carried over from the target's existing resolve message when it
                ' has one, otherwise it is the current time. The final argument is always the
                ' current time, so every commit restamps it.
                remarkResolveMessage = New ResolveMessage(numResolveMessageDuration.DurationInMinutes, GetCurrentResolveMessagePresentationType(), rmMsg, New ResolveMessageTime(GetCurrentResolveMessageStartTimeType(), GetCurrentResolveMessageStartTime()), DirectCast(cmbResolveMessageContentType.SelectedItem, ResolveMessageContentTypeItem).Value, If((targetRemark.ResolveMessage Is Nothing), DateTime.Now, targetRemark.ResolveMessage.CreationDate), DateTime.Now)
            End If
            ' With the resolve tab hidden this assigns Nothing, which removes any resolve message
            ' the target had.
            targetRemark.ResolveMessage = remarkResolveMessage

            ' Application pool context
            Dim applicationGroups = New List(Of ApplicationGroup)
            Dim applications = New List(Of Application)
            ' Hiding the applications tab also resets ShowOnlyOncePerApplication to False and
            ' KillType to None, not only the lists.
            If (tbcSettingsTabs.IsTabVisible(tabApplications)) Then
                targetRemark.ShowOnlyOncePerApplication = cbxShowOnlyOncePerApplication.Checked
                targetRemark.KillType = tkbKillType.SelectedValue

                For Each appPoolEntity In dgvApplications.ApplicationPoolEntities.Values

                    ' The grid's pool entities are split by runtime type. Anything that is not an
                    ' Application is cast to ApplicationGroup, and that cast throws for any third
                    ' type.
                    If TypeOf appPoolEntity Is Application Then
                        applications.Add(DirectCast(appPoolEntity, Application))
                    Else
                        applicationGroups.Add(DirectCast(appPoolEntity, ApplicationGroup))
                    End If
                Next
            Else
                targetRemark.ShowOnlyOncePerApplication = False
                targetRemark.KillType = KillType.None
            End If
            targetRemark.ApplicationGroups.AddOrUpdate(applicationGroups)
            targetRemark.Applications.AddOrUpdate(applications)

            ' Network pool context
            Dim networkRestrictions = New List(Of Restriction(Of NetworkPoolEntity))
            If (tbcSettingsTabs.IsTabVisible(tabNetwork)) Then
                ' Only the values of the restriction dictionary are copied; its keys are used
                ' later by CheckRemarkModifications for per-key lookups.
                For Each droppedNetworkEntity In _networkRestrictions.Values
                    networkRestrictions.Add(droppedNetworkEntity)
                Next
            End If
            targetRemark.NetworkRestrictions.AddOrUpdate(networkRestrictions)

            ' Directory service object restrictions
            Dim directoryServiceObjectRestrictions = New List(Of Restriction(Of Global.PRIRADEX.aws.Admin.Core.DirectoryService.Entity))
            If (tbcSettingsTabs.IsTabVisible(tabDirectoryServiceObjects)) Then
                For Each objectRestriction In _directoryServiceObjectRestrictions.Values
                    directoryServiceObjectRestrictions.Add(objectRestriction)
                Next
            End If
            targetRemark.DirectoryServiceObjectRestrictions.AddOrUpdate(directoryServiceObjectRestrictions)

            ' Directory service attribute restrictions
            Dim directoryServiceAttributeRestrictions = New List(Of Restriction(Of AttributePoolEntity))
            If (tbcSettingsTabs.IsTabVisible(tabDirectoryServiceAttributes)) Then
                For Each attributeRestriction In _directoryServiceAttributeRestrictions.Values
                    directoryServiceAttributeRestrictions.Add(attributeRestriction)
                Next
            End If
            targetRemark.DirectoryServiceAttributeRestrictions.AddOrUpdate(directoryServiceAttributeRestrictions)

            ' Registry pool context
            Dim registryRestrictions = New List(Of Restriction(Of RegistryPoolEntity))
            If (tbcSettingsTabs.IsTabVisible(tabRegistry)) Then
                For Each registryRestriction In _registryRestrictions.Values
                    registryRestrictions.Add(registryRestriction)
                Next
            End If
            targetRemark.RegistryRestrictions.AddOrUpdate(registryRestrictions)

            ' Email recipients
            Dim emailRecipients = New List(Of EmailPoolEntity)
            ' Email recipients and Teams recipients both depend on the same external-recipients
            ' tab, so hiding it clears both lists.
            If (tbcSettingsTabs.IsTabVisible(tabExternalRecipients)) Then
                For Each emailEntity In _emailRecipients.Values
                    emailRecipients.Add(emailEntity)
                Next
            End If
            targetRemark.EmailRecipients.AddOrUpdate(emailRecipients)

            ' Microsoft Teams recipients
            Dim teamsRecipients = New List(Of MicrosoftTeamsPoolEntity)
            If (tbcSettingsTabs.IsTabVisible(tabExternalRecipients)) Then
                For Each teamsPoolEntity In _microsoftTeamsRecipients.Values
                    teamsRecipients.Add(teamsPoolEntity)
                Next
            End If
            targetRemark.MicrosoftTeamsRecipients.AddOrUpdate(teamsRecipients)

            ' Enabled
            targetRemark.Enabled = cbxRemarkEnabled.Checked

            ' Ignore global restrictions
            targetRemark.IgnoreGlobalRestrictions = cbxIgnoreGlobalRestrictions.Checked

            ' Auto close
            targetRemark.AutoClose = cbxAutoClose.Checked

            ' Web output
            targetRemark.IncludeInWebOutput = cbxIncludeInWebOutput.Checked

            ' External ID
            targetRemark.ExternalId = txtExternalId.Text.Trim()

            ' Notice
            targetRemark.Notice = txtNotice.Text

            ' Tags
            targetRemark.Tags.AddOrUpdate((From kv In _currentTags Select kv.Value).ToList())

            ' LastPublicationDate
            targetRemark.LastPublicationDate = _lastPublicationDate
        End If
    End Sub

    ''' <summary>
    ''' Returns True at the first difference found, so the order matters only for cost. Cheap scalar
    ''' fields come first, then collection counts, then per-item lookups, which only run once the
    ''' counts match. It compares against _remark, whereas commit copies LastUpdate from
    ''' _initialRemark. False is returned only when every section passes.
    ''' </summary>
    Private Function CheckRemarkModifications() As Boolean
        If (InvokeRequired) Then
            ' Invoke returns Object, so the Boolean result is unboxed after the call has run on
            ' the UI thread.
            Return DirectCast(Invoke(New Func(Of Boolean)(AddressOf CheckRemarkModifications)), Boolean)
        End If

        ' Remark type
        If (_remark.Type <> RemarkType) Then
            Return True
        End If

        ' Time Zone
        If (_remark.TimeSpecification <> _currentTimeSpecification) Then
            Return True
        End If

        ' Start time
        If (_remark.StartTime <> dtpStartTime.Value) Then
            Return True
        End If

        ' End time
        If (_remark.EndTime <> dtpEndTime.Value) Then
            Return True
        End If

        ' ShowStartTime
        If (_remark.ShowStartTime <> Not cbxHideStartTime.Checked) Then
            Return True
        End If

        ' ShowEndTime
        If (_remark.ShowEndTime <> Not cbxHideEndTime.Checked) Then
            Return True
        End If


        ' Content Type
        If (_remark.ContentType <> DirectCast(cmbRemarkContentType.SelectedItem, RemarkContentTypeItem).Value) Then
            Return True
        End If

        ' Enabled: when modifying it is compared with the remark,
        ' when adding a disabled remark counts as a change
        If (_editMode = EditMode.Modify) Then
            If (_remark.Enabled <> cbxRemarkEnabled.Checked) Then
                ' In add mode a checked Enabled box is not a change; only an unchecked box is.
                Return True
            End If
        Else
            If Not cbxRemarkEnabled.Checked Then
                Return True
            End If
        End If

        ' Reason
        If (Not Equals(_currentReason, _remark.Reason)) Then
            Return True
        End If

        ' Message
        If (Not Equals(_currentMessage, _remark.Message)) Then
            Return True
        End If

        ' Presentation type
        If (_remark.PresentationType = PresentationType.Fullscreen And Not irbFullscreen.Checked) Then
            ' Each test only asks whether the radio for the stored type is unchecked. A stored
            ' type of None matches every selection, because none of the three tests can fire for
            ' it.
            Return True
        End If
        If (_remark.PresentationType = PresentationType.Insertion And Not irbInsertion.Checked) Then
            Return True
        End If
        If (_remark.PresentationType = PresentationType.Silent And Not irbSilent.Checked) Then
            Return True
        End If

        ' FullscreenCountdown
        If (Not Equals(_remark.FullscreenCountdown, _fullscreenCountdown)) Then
            Return True
        End If

        ' InsertionDuration
        If (Not Equals(_remark.InsertionDuration, _insertionDuration)) Then
            Return True
        End If

        ' Warnings
        If (tbcSettingsTabs.IsTabVisible(tabWarning)) Then
            ' We do need to check the warned once only checkbox
            If (_remark.WarnOnceOnly <> cbxWarnOnceOnly.Checked) Then
                Return True
            End If
            ' This count check is a quick filter; the row contents are compared by ID further
            ' down.
            If (_remark.Warnings.Count <> dgvWarnings.RowCount) Then
                Return True
            End If
        ElseIf (_remark.Warnings.Count > 0) Then
            ' A hidden warnings tab means commit would clear the warnings, so any stored warning
            ' already counts as a change.
            Return True
        End If

        ' Status updates
        If (Not tbcSettingsTabs.IsTabVisible(tabStatusUpdates) AndAlso _remark.StatusUpdates.Count > 0) Then
            Return True
        End If

        ' This comparison runs whether or not the tab is visible. Rows left in a hidden grid
        ' therefore count as a change when the stored remark has no status updates.
        If (_remark.StatusUpdates.Count <> dgvStatusUpdates.RowCount) Then
            Return True
        End If

        ' Resolve message
        If (_remark.ResolveMessage Is Nothing) Then
            If (tbcSettingsTabs.IsTabVisible(tabResolveMessage)) Then
                ' No stored resolve message but a visible resolve tab means commit would create
                ' one, which counts as a change.
                Return True
            End If
        Else
            If (tbcSettingsTabs.IsTabVisible(tabResolveMessage)) Then

                'Check whether the message changed
                If (_remark.ResolveMessage.DisplayDuration <> numResolveMessageDuration.DurationInMinutes OrElse
                        _remark.ResolveMessage.PresentationType <> GetCurrentResolveMessagePresentationType()) Then

                    Return True
                End If
                'Check for missing content
                If (_remark.ResolveMessage.Content Is Nothing) Then
                    'If it didn't exist but message should, then it's considered changed
                    If (chkWithResolveMessage.Checked) Then
                        Return True
                    End If

                ElseIf (Not chkWithResolveMessage.Checked OrElse
                        Not Equals(_currentResolveMessageMessage, _remark.ResolveMessage.Content)) Then
                    ' Stored content exists, so either unchecking the box, which commit turns into
                    ' Nothing, or editing the text counts as a change.
                    Return True
                End If

                ' The start value is only compared for SpecificDate. For example, if both sides
                ' use the same non-SpecificDate type, differing picker dates are ignored.
                If (_remark.ResolveMessage.StartTime.Type <> GetCurrentResolveMessageStartTimeType()) Then
                    Return True
                ElseIf (GetCurrentResolveMessageStartTimeType() = ResolveMessageTime.TimeType.SpecificDate AndAlso
                        Not Equals(_remark.ResolveMessage.StartTime.Value, dtpResolveMessageStartTime.Value)) Then
                    Return True
                End If

                ' Combo boxes hold wrapper items, so the selected item is unwrapped through Value
                ' before comparing with the stored content type.
                If (_remark.ResolveMessage.ContentType <> DirectCast(cmbResolveMessageContentType.SelectedItem, ResolveMessageContentTypeItem).Value) Then
                    Return True
                End If

            Else
                ' A stored resolve message behind a hidden tab would be removed by commit, so it
                ' counts as a change.
                Return True
            End If
        End If

        ' Auto Close
        If (_remark.AutoClose <> cbxAutoClose.Checked) Then
            Return True
        End If

        ' Ignore global rules
        If (_remark.IgnoreGlobalRestrictions <> cbxIgnoreGlobalRestrictions.Checked) Then
            Return True
        End If

        ' Web output
        If (_remark.IncludeInWebOutput <> cbxIncludeInWebOutput.Checked) Then
            Return True
        End If

        ' External ID
        If (_remark.ExternalId <> txtExternalId.Text.Trim()) Then
            ' The text is trimmed here exactly as commit trims it, so trailing spaces alone do not
            ' count as a change.
            Return True
        End If

        ' Notice
        If (_remark.Notice <> txtNotice.Text) Then
            ' Notice is compared untrimmed, matching commit, which stores the raw text.
            Return True
        End If

        ' Tags
        If (Not Equals(_remark.Tags, _currentTags)) Then
            ' The result of this comparison depends on the Equals behaviour of the stored tag
            ' collection and of _currentTags.
            Return True
        End If

        ' Warnings
        If (tbcSettingsTabs.IsTabVisible(tabWarning)) Then
            ' The counts are already equal at this point, so finding every grid warning in the
            ' stored remark by ID, with an equal value, proves the sets match. For example, stored
            ' IDs {1,2} against grid IDs {1,3} pass the count test, but ID 3 is not found, so the
            ' method returns True.
            For Each row As DataGridViewRow In dgvWarnings.Rows
                Dim warningItem = DirectCast(row.Cells(clmWarning.Index).Value, Warning)

                If (Not _remark.Warnings.ContainsKey(warningItem.ID)) Then
                    Return True
                End If

                If (Not _remark.Warnings(warningItem.ID).Equals(warningItem)) Then
                    Return True
                End If
            Next
        End If

        ' Status updates
        If (tbcSettingsTabs.IsTabVisible(tabStatusUpdates)) Then
            For Each row As DataGridViewRow In dgvStatusUpdates.Rows
                Dim statusUpdateItem = DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)

                ' Same ID-then-Equals test as for warnings. Any row whose ID is missing from the
                ' stored remark, or whose value differs from the stored one, is a change.
                If (Not _remark.StatusUpdates.ContainsKey(statusUpdateItem.ID)) Then
                    Return True
                End If

                If (Not _remark.StatusUpdates(statusUpdateItem.ID).Equals(statusUpdateItem)) Then
                    Return True
                End If
            Next
        End If

        ' Application settings are only checked for application specific remarks
        If (_remark.Type = RemarkType.ApplicationSpecific) Then
            ' Show once per app
            If (_remark.ShowOnlyOncePerApplication <> cbxShowOnlyOncePerApplication.Checked) Then
                ' This block is keyed on the stored type. If the user has changed the type, the
                ' method already returned True at the type check.
                Return True
            End If

            ' AppPool context type
            If (_remark.KillType <> tkbKillType.SelectedValue) Then
                Return True
            End If

            ' Applications
            If (_remark.Applications.Count + _remark.ApplicationGroups.Count <> dgvApplications.ApplicationPoolEntities.Count) Then
                Return True
            End If
            ' Applications and groups share one key space in the grid, so the combined stored
            ' count is compared first, then each key is looked up in either dictionary. For
            ' example, stored app A and group G against grid {A, H} gives 2 = 2, but H is found in
            ' neither, so the method returns True.
            For Each kv In dgvApplications.ApplicationPoolEntities
                If (Not _remark.Applications.ContainsKey(kv.Key) AndAlso Not _remark.ApplicationGroups.ContainsKey(kv.Key)) Then
                    Return True
                End If
            Next
        End If

        ' Network
        If (Not tbcSettingsTabs.IsTabVisible(tabNetwork) AndAlso _remark.NetworkRestrictions.Count > 0) Then
            ' The hidden-tab test plus the count test mirror commit, which would clear these
            ' restrictions when the tab is hidden.
            Return True
        End If

        ' Counts are compared regardless of tab visibility; the per-key comparison follows further
        ' down.
        If (_remark.NetworkRestrictions.Count <> _networkRestrictions.Count) Then
            Return True
        End If

        ' Directory service object restrictions
        If (Not tbcSettingsTabs.IsTabVisible(tabDirectoryServiceObjects) AndAlso _remark.DirectoryServiceObjectRestrictions.Count > 0) Then
            Return True
        End If

        If (_remark.DirectoryServiceObjectRestrictions.Count <> _directoryServiceObjectRestrictions.Count) Then
            Return True
        End If

        ' Directory service attribute restrictions
        If (Not tbcSettingsTabs.IsTabVisible(tabDirectoryServiceAttributes) AndAlso _remark.DirectoryServiceAttributeRestrictions.Count > 0) Then
            Return True
        End If

        If (_remark.DirectoryServiceAttributeRestrictions.Count <> _directoryServiceAttributeRestrictions.Count) Then
            Return True
        End If

        ' Registry
        If (Not tbcSettingsTabs.IsTabVisible(tabRegistry) AndAlso _remark.RegistryRestrictions.Count > 0) Then
            Return True
        End If

        If (_remark.RegistryRestrictions.Count <> _registryRestrictions.Count) Then
            Return True
        End If

        ' Email recipients
        If (Not tbcSettingsTabs.IsTabVisible(tabExternalRecipients) AndAlso _remark.EmailRecipients.Count > 0) Then
            Return True
        End If

        If (_remark.EmailRecipients.Count <> _emailRecipients.Count) Then
            Return True
        End If

        'Teams recipients
        If (Not tbcSettingsTabs.IsTabVisible(tabExternalRecipients) AndAlso _remark.MicrosoftTeamsRecipients.Count > 0) Then
            Return True
        End If

        If (_remark.MicrosoftTeamsRecipients.Count <> _microsoftTeamsRecipients.Count) Then
            Return True
        End If

        ' With equal counts, each working key must exist in the stored remark with the same Scope.
        ' Scope is the only property compared, so other differences on a restriction go unnoticed
        ' here.
        If (tbcSettingsTabs.IsTabVisible(tabNetwork)) Then
            For Each kv In _networkRestrictions
                If (Not _remark.NetworkRestrictions.ContainsKey(kv.Key)) Then
                    Return True
                ElseIf (kv.Value.Scope <> _remark.NetworkRestrictions(kv.Key).Scope) Then
                    Return True
                End If
            Next
        End If

        ' Same key-and-Scope comparison as for network restrictions, applied to directory service
        ' object restrictions.
        If (tbcSettingsTabs.IsTabVisible(tabDirectoryServiceObjects)) Then
            For Each kv In _directoryServiceObjectRestrictions
                If (Not _remark.DirectoryServiceObjectRestrictions.ContainsKey(kv.Key)) Then
                    Return True
                ElseIf (kv.Value.Scope <> _remark.DirectoryServiceObjectRestrictions(kv.Key).Scope) Then
                    Return True
                End If
            Next
        End If

        ' Same key-and-Scope comparison, applied to directory service attribute restrictions.
        If (tbcSettingsTabs.IsTabVisible(tabDirectoryServiceAttributes)) Then
            For Each kv In _directoryServiceAttributeRestrictions
                If (Not _remark.DirectoryServiceAttributeRestrictions.ContainsKey(kv.Key)) Then
                    Return True
                ElseIf (kv.Value.Scope <> _remark.DirectoryServiceAttributeRestrictions(kv.Key).Scope) Then
                    Return True
                End If
            Next
        End If


        ' Same key-and-Scope comparison, applied to registry restrictions.
        If (tbcSettingsTabs.IsTabVisible(tabRegistry)) Then
            For Each kv In _registryRestrictions
                If (Not _remark.RegistryRestrictions.ContainsKey(kv.Key)) Then
                    Return True
                ElseIf (kv.Value.Scope <> _remark.RegistryRestrictions(kv.Key).Scope) Then
                    Return True
                End If
            Next
        End If

        ' Recipients are checked by key only; they have no Scope or other property compared.
        If (tbcSettingsTabs.IsTabVisible(tabExternalRecipients)) Then
            For Each kv In _emailRecipients
                If (Not _remark.EmailRecipients.ContainsKey(kv.Key)) Then
                    Return True
                End If
            Next
        End If

        If (tbcSettingsTabs.IsTabVisible(tabExternalRecipients)) Then
            For Each kv In _microsoftTeamsRecipients
                If (Not _remark.MicrosoftTeamsRecipients.ContainsKey(kv.Key)) Then
                    Return True
                End If
            Next
        End If

        ' Reached only when every section above matched.
        Return False
    End Function

    ''' <summary>
    ''' Any value other than UTC is shown as local time. The menu checks, the link text and the icon
    ''' are always set together.
    ''' </summary>
    Private Sub UpdateRemarkTimeSpecificationControl()
        If _currentTimeSpecification = TimeSpecification.UTC Then
            tsmTimeSpecificationLocal.Checked = False
            tsmTimeSpecificationUTC.Checked = True
            lnkTimeSpecification.Text = My.Resources.Common_TimeSpecification_UTC
            lnkTimeSpecification.Image = My.Resources.ClockUTCSelected
        Else
            tsmTimeSpecificationLocal.Checked = True
            tsmTimeSpecificationUTC.Checked = False
            lnkTimeSpecification.Text = My.Resources.Common_TimeSpecification_Local
            lnkTimeSpecification.Image = My.Resources.ClockLocalSelected
        End If
    End Sub

    ''' <summary>
    ''' Unlike commit, this returns None when no radio is checked instead of falling back to
    ''' Fullscreen.
    ''' </summary>
    Private Function GetCurrentRemarkPresentationType() As PresentationType
        If irbFullscreen.Checked Then
            Return PresentationType.Fullscreen
        ElseIf irbInsertion.Checked Then
            Return PresentationType.Insertion
        ElseIf irbSilent.Checked Then
            Return PresentationType.Silent
        Else
            Return PresentationType.None
        End If

    End Function

    Private Sub ShowCalloutProvider(title As String, message As String, Optional linkText As String = "", Optional linkTarget As Uri = Nothing, Optional autoClose As Boolean = False, Optional backColor As Drawing.Color = Nothing, Optional linkColor As Drawing.Color = Nothing)
        ' Color is a structure, so Nothing is its empty default. Omitting the colour, or passing
        ' Color.Empty, picks the form's default callout colours.
        _cp.BackColor = If(backColor = Nothing, _calloutProviderDefaultBackColor, backColor)
        _cp.LinkColor = If(linkColor = Nothing, _calloutProviderDefaultLinkColor, linkColor)
        _cp.Show(Me, title, message, linkText, linkTarget, autoClose)
        ' Select is called on the callout right after Show.
        _cp.Select()
    End Sub

#End Region

End Class
