' Keeps the remark form's optional settings tabs in step with the data loaded into it. Each Update
' method fills its list control, then either shows the tab and hides the matching menu item, or
' hides the tab and shows the item so the user can add it later. Languages not yet on the form are
' added with their translations. The save button switches between plain save and save-and-publish
' depending on Shift, focus and mouse position.
Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

Partial Friend Class frmRemark
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With no message, defaults are still written into the hidden tab's controls, so they are
    ''' ready if the user adds the tab later.
    ''' </summary>
    Private Sub UpdateResolveMessage(resolveMessage As Core.ResolveMessage)

        If resolveMessage IsNot Nothing Then
            InitializeResolveMessage(resolveMessage)
        Else
            ' 1440 minutes is a default duration of 24 hours.
            numResolveMessageDuration.DurationInMinutes = 1440
            Dim currentDateTime = DateTime.Now
            ' Seconds and milliseconds are dropped, so 14:37:52.300 becomes 14:37:00.
            dtpResolveMessageStartTime.Value = New Date(currentDateTime.Year, currentDateTime.Month, currentDateTime.Day, currentDateTime.Hour, currentDateTime.Minute, 0)
        End If

        If resolveMessage IsNot Nothing Then
            tbcSettingsTabs.ShowTab(tabResolveMessage)
            tsmResolveMessage.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabResolveMessage)
            tsmResolveMessage.Visible = True
        End If

    End Sub

    Private Sub UpdateApplications(applications As ApplicationCollection, applicationGroups As ApplicationGroupCollection)
        dgvApplications.FillApplicationList(applications, applicationGroups)
        ' The tab is also shown when both collections are empty if the form was opened for an
        ' application-specific remark.
        If applications.Count > 0 OrElse applicationGroups.Count > 0 OrElse (_initialRemarkType.HasValue AndAlso _initialRemarkType.Value = Core.RemarkType.ApplicationSpecific) Then
            tbcSettingsTabs.ShowTab(tabApplications)
            tsmApplications.Visible = False
            cbxWarnOnceOnly.Visible = True
        Else
            tsmApplications.Visible = True
            tbcSettingsTabs.HideTab(tabApplications)
            cbxWarnOnceOnly.Visible = False
        End If
        ' The initial remark type is cleared after this first use, so later calls decide
        ' visibility from the collection counts alone.
        _initialRemarkType = Nothing
        ' Runs only after the tab and checkbox visibility above have been settled.
        UpdateRemarkKillTypeState()
    End Sub

    Private Sub UpdateNetworkRestrictions(restrictions As RestrictionCollection(Of NetworkPoolEntity))
        FillNetworkList(restrictions)
        If restrictions.Count > 0 Then
            tbcSettingsTabs.ShowTab(tabNetwork)
            tsmNetwork.Visible = False
        Else
            tsmNetwork.Visible = True
            tbcSettingsTabs.HideTab(tabNetwork)
        End If
    End Sub

    Private Sub UpdateDirectoryServiceObjectsRestrictions(restrictions As RestrictionCollection(Of DirectoryService.Entity))
        FillDirectoryServiceObjectList(restrictions)
        If restrictions.Count > 0 Then
            tbcSettingsTabs.ShowTab(tabDirectoryServiceObjects)
            tsmDirectoryServiceObjects.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabDirectoryServiceObjects)
            tsmDirectoryServiceObjects.Visible = True
        End If
    End Sub

    Private Sub UpdateDirectoryServiceAttributeRestrictions(restrictions As RestrictionCollection(Of AttributePoolEntity))
        FillDirectoryServiceAttributeList(restrictions)
        If restrictions.Count > 0 Then
            tbcSettingsTabs.ShowTab(tabDirectoryServiceAttributes)
            tsmDirectoryServiceAttributes.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabDirectoryServiceAttributes)
            tsmDirectoryServiceAttributes.Visible = True
        End If
    End Sub

    Private Sub UpdateRegistryRestrictions(restrictions As RestrictionCollection(Of RegistryPoolEntity))
        FillRegistryList(restrictions)
        If restrictions.Count > 0 Then
            tbcSettingsTabs.ShowTab(tabRegistry)
            tsmRegistry.Visible = False
        Else
            tsmRegistry.Visible = True
            tbcSettingsTabs.HideTab(tabRegistry)
        End If
    End Sub

    Private Sub UpdateExternalRecipients(emailRecipients As EmailPoolEntityCollection, teamsRecipients As MicrosoftTeamsPoolEntityCollection)
        FillExternalRecipientList(emailRecipients, teamsRecipients)
        If emailRecipients.Count > 0 OrElse teamsRecipients.Count > 0 Then
            tbcSettingsTabs.ShowTab(tabExternalRecipients)
            tsmExternalRecipients.Visible = False
        Else
            tbcSettingsTabs.HideTab(tabExternalRecipients)
            tsmExternalRecipients.Visible = True
        End If
    End Sub

    Private Sub UpdateAvailableCultures(cultures As IEnumerable(Of CultureInfo))
        For Each culture In cultures
            ' Names are compared ignoring case, so "de-DE" and "de-de" count as one culture. Only
            ' cultures not yet listed are added and get their translations updated.
            If Not AvailableCultures.Any(Function(ci) ci.Name.Equals(culture.Name, StringComparison.OrdinalIgnoreCase)) Then
                AddLanguage(culture)
                UpdateCurrentTranslations(culture, True)
            End If
        Next
    End Sub


    Private Sub UpdateSaveButtonAction()
        ' The screen mouse position is converted into the button's client coordinates before the
        ' hit test.
        Dim btnSaveContainsMouse = btnSaveRemark.ClientRectangle.Contains(btnSaveRemark.PointToClient(MousePosition))

        ' Save becomes save-and-publish only while Shift is held and the button is focused or
        ' under the mouse. The separate publish button is hidden for that time.
        If IsSaveAndPublishRequested() AndAlso (btnSaveRemark.Focused OrElse btnSaveContainsMouse) Then
            btnSaveRemark.Text = My.Resources.Common_SaveAndPublish
            btnSaveAndPublish.Visible = False
            Return
        End If

        ' In every other case the button reverts to plain save, and the separate publish button's
        ' visibility is decided elsewhere.
        btnSaveRemark.Text = My.Resources.Common_Save
        UpdateSaveAndPublishButtonVisibility()
    End Sub

    Private Function IsSaveAndPublishRequested() As Boolean
        ' Template edits and pasted-remark edits never offer publishing, whatever keys are held.
        Return Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsPastedRemarkEdit) AndAlso ModifierKeys.HasFlag(Keys.Shift)
    End Function
End Class
