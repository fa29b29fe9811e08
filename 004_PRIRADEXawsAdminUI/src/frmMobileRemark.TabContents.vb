' Fills and maintains the contents of the mobile remark form's tabs: the status update, category
' and registration option grids, the tag panel, the resolve message start time and the
' localization links. Each Fill method clears its grid, adds one row per item keyed by its Id with
' the item kept in the row's Tag, restores saved column settings and sort, and then calls the
' grid's SelectionChanged handler directly so that dependent controls refresh. In the status
' update grid, the row with the newest creation date is marked as the active one. Copy and paste
' move status updates through the shared _clipboard together with a copy of their source remark,
' and paste gives each pasted update a creation date not already used in the grid. The impact
' chart is rebuilt from whatever is currently selected in the status update grid.
Imports PRIRADEX.aws.Admin.Core

Partial Class frmMobileRemark
    Inherits Form

#Region "Status Update Management"

    ''' <summary>
    ''' Rebuilds the status update grid newest first, so the first item is flagged as latest; for
    ''' updates created at 08:00, 09:00 and 10:00, the 10:00 row is the latest one.
    ''' </summary>
    Private Sub FillStatusUpdatesList(statusUpdates As MobileStatusUpdateCollection)
        If dgvStatusUpdates.RowCount > 0 Then
            dgvStatusUpdates.ClearRows()
        End If

        'Fill the status updates grid
        Dim displayedStatusUpdates = statusUpdates.Values.OfType(Of MobileStatusUpdate)().OrderByDescending(Function(su) su.CreationDate).ToList()
        ' FirstOrDefault gives Nothing for an empty collection, and the loop then adds no rows.
        Dim latestDisplayedStatusUpdate = displayedStatusUpdates.FirstOrDefault()
        For Each statusUpdate In displayedStatusUpdates
            ' Reference comparison, so only one row is flagged even when several updates share the
            ' newest creation date.
            Dim isLatest = (statusUpdate Is latestDisplayedStatusUpdate)
            Dim statusUpdateRow = CreateStatusUpdateRow(statusUpdate)
            dgvStatusUpdates.AddRow(statusUpdate.ID, statusUpdateRow)

            ' The state is applied after the row has been added to the grid.
            EditStatusUpdateRowState(statusUpdateRow, isLatest)
        Next

        dgvStatusUpdates.RestoreColumnSettings(My.Settings.MobileRemarkStatusUpdateColumnSettings.OrderBy(Function(c) c.Order))
        ' Re-applies the user's sort, so the on-screen order can differ from the newest-first
        ' insertion order.
        dgvStatusUpdates.RestoreGridSort()

        ' Calls the handler directly so that selection-dependent controls match the new rows even
        ' if the grid raises no SelectionChanged event.
        dgvStatusUpdates_SelectionChanged(dgvStatusUpdates, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rewrites each row's texts for the given culture from the MobileStatusUpdate in its Tag.
    ''' DirectCast throws if a row's Tag holds anything else. The sort is re-applied afterwards
    ''' because the changed texts can change the order.
    ''' </summary>
    Private Sub RefreshStatusUpdateListMessages(culture As Globalization.CultureInfo)
        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            Dim statusUpdate = DirectCast(row.Tag, MobileStatusUpdate)
            EditStatusUpdateRow(row, statusUpdate, culture)
        Next

        dgvStatusUpdates.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Each selected row is paired with its own copy of the remark. Its StartTime comes from the
    ''' picker, not from _remark, so a later paste measures against the start time shown on the
    ''' form.
    ''' </summary>
    Private Sub CopyStatusUpdates()
        If dgvStatusUpdates.SelectedRows.Count > 0 Then
            Dim items As New List(Of Clipboard(Of ClipboardContext).Item)
            For Each row As DataGridViewRow In dgvStatusUpdates.SelectedRows
                Dim copyRemark = _remark.Copy()
                copyRemark.StartTime = dtpStartTime.Value
                items.Add(New Clipboard(Of ClipboardContext).Item(copyRemark, DirectCast(row.Tag, MobileStatusUpdate)))
            Next
            _clipboard.AddItems(ClipboardContext.MobileStatusUpdates, items, False)
            ' Enables inserting once something has been copied.
            tmiStatusUpdateInsert.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts both mobile status updates and plain Core status updates, which are converted. For
    ''' any other clipboard context nothing is added, and only the latest-row marking is recomputed.
    ''' </summary>
    Private Sub PasteStatusUpdates()
        If _clipboard.Context = ClipboardContext.MobileStatusUpdates Then
            UpdateCurrentTranslations(Nothing, False)
            dgvStatusUpdates.ClearSelection()

            For Each item In _clipboard.Items
                ' Each copy is built from the source remark's start time, this form's current
                ' start time and the current message's available cultures.
                Dim statusUpdate = DirectCast(item.Value, MobileStatusUpdate).CopyAndKeepTimeDelta(DirectCast(item.Source, MobileRemark).StartTime, dtpStartTime.Value, _currentMessage.AvailableCultures)
                ' Collects the distinct creation dates now in the grid's creation date value cell,
                ' which must hold a DateTime for the DirectCast to succeed. The list is rebuilt on
                ' every iteration, so rows added by earlier iterations are part of the check.
                statusUpdate.ChangeCreationDateToUniqueTime(dgvStatusUpdates.Rows.OfType(Of DataGridViewRow)().Select(Function(r) DirectCast(r.Cells(clmStatusUpdateCreationDateValue.Index).Value, DateTime)).Distinct().ToList())
                AddStatusUpdateRow(statusUpdate)
            Next
        ElseIf _clipboard.Context = ClipboardContext.StatusUpdates Then
            UpdateCurrentTranslations(Nothing, False)
            dgvStatusUpdates.ClearSelection()

            For Each item In _clipboard.Items
                ' Plain status updates come with a Core.Remark source and are converted with the
                ' same start time arguments as mobile copies.
                Dim statusUpdate = MobileStatusUpdate.ConvertAndKeepTimeDelta(DirectCast(item.Value, Core.StatusUpdate), DirectCast(item.Source, Core.Remark).StartTime, dtpStartTime.Value, _currentMessage.AvailableCultures)
                statusUpdate.ChangeCreationDateToUniqueTime(dgvStatusUpdates.Rows.OfType(Of DataGridViewRow)().Select(Function(r) DirectCast(r.Cells(clmStatusUpdateCreationDateValue.Index).Value, DateTime)).Distinct().ToList())
                AddStatusUpdateRow(statusUpdate)
            Next
        End If

        ' Pasted updates may be newer than the current latest row, so the active marking is
        ' recomputed over all rows.
        HighlightActiveStatusUpdateRow()
    End Sub

    ''' <summary>
    ''' Picks the impact to chart. An empty grid shows a default impact. A single selected row shows
    ''' that update's own impact. No selection averages over all of the remark's StatusUpdates, and
    ''' several selected rows average over those rows; both averages skip updates not yet published
    ''' once. With three rows selected and two published, the average is taken over two impacts.
    ''' </summary>
    Private Sub UpdateStatusUpdateImpactChart()
        Dim chartEntries As BarChart.ChartEntry()
        Dim legendText As String
        If dgvStatusUpdates.RowCount = 0 Then
            Dim zeroImpact = Impact.CreateDefaultImpact()
            chartEntries = BarChart.CreateChartEntries(zeroImpact, _remark.RequiredConfirmation)
            legendText = zeroImpact.ToLongAverageValueString(_remark.RequiredConfirmation)
        ElseIf dgvStatusUpdates.SelectedRows.Count = 1 Then
            Dim statusUpdate = DirectCast(dgvStatusUpdates.SelectedRows(0).Tag, MobileStatusUpdate)
            ' The null-conditional yields Nothing when the remark has no Impact, and in that case,
            ' or when the lookup yields Nothing, a default impact is used.
            Dim statusUpdateImpact = If(_remark.Impact?.StatusUpdateImpacts.TryGetValue(statusUpdate.ID), Impact.CreateDefaultImpact())
            chartEntries = BarChart.CreateChartEntries(statusUpdateImpact, _remark.RequiredConfirmation)

            ' The single-row legend also reflects whether the update has been published and the
            ' reading confirmation count state at the current time.
            legendText = statusUpdateImpact.ToLongValueString(_remark.RequiredConfirmation, statusUpdate.IsPublishedOnce(_lastPublicationDate), _remark.GetReadingConfirmationCountState(DateTime.Now))
        Else
            Dim contributingImpacts As New List(Of Impact)
            If dgvStatusUpdates.SelectedRows.Count = 0 Then
                ' With nothing selected, the source is the remark's StatusUpdates collection, not
                ' the grid rows.
                contributingImpacts = (From statusUpdate In _remark.StatusUpdates Where statusUpdate.Value.IsPublishedOnce(_lastPublicationDate) Select If(_remark.Impact?.StatusUpdateImpacts.TryGetValue(statusUpdate.Key), Impact.CreateDefaultImpact())).ToList()
            Else
                For Each row As DataGridViewRow In dgvStatusUpdates.SelectedRows
                    Dim statusUpdate = DirectCast(row.Tag, MobileStatusUpdate)
                    If statusUpdate.IsPublishedOnce(_lastPublicationDate) Then
                        Dim statusUpdateImpact = If(_remark.Impact?.StatusUpdateImpacts.TryGetValue(statusUpdate.ID), Impact.CreateDefaultImpact())
                        contributingImpacts.Add(statusUpdateImpact)
                    End If
                Next
            End If

            Dim averageImpact = contributingImpacts.CalculateAverageImpact()
            chartEntries = BarChart.CreateChartEntries(averageImpact, _remark.RequiredConfirmation)
            legendText = averageImpact.ToLongAverageValueString(_remark.RequiredConfirmation)
        End If

        ' The legend text is left unchanged while the refresh indicator is loading, but the bar
        ' values are always replaced.
        If Not arbStatusUpdateImpactRefresh.IsLoading Then bclStatusUpdateImpact.ChartLegend = legendText
        bclStatusUpdateImpact.Values = chartEntries
    End Sub

    ''' <summary>
    ''' Orders rows by the creation date value cell rather than by display order, marks the newest
    ''' row active and marks every other row inactive. Does nothing when the grid is empty.
    ''' </summary>
    Private Sub HighlightActiveStatusUpdateRow()
        If dgvStatusUpdates.RowCount <> 0 Then
            Dim orderedRows = dgvStatusUpdates.Rows.OfType(Of DataGridViewRow)().OrderByDescending(Function(r) DirectCast(r.Cells(clmStatusUpdateCreationDateValue.Index).Value, DateTime))
            EditStatusUpdateRowState(orderedRows.First(), True)
            For Each row In orderedRows.Skip(1)
                EditStatusUpdateRowState(row, False)
            Next
        End If
    End Sub

#End Region

#Region "Resolve Message Management"

    ''' <summary>
    ''' False when neither start time option is checked.
    ''' </summary>
    Private Function IsResolveMessageStartTimeSelected() As Boolean
        Return (rdbResolveMessageStartTimeSpecific.Checked OrElse rdbResolveMessageStartTimeRemarkEndTime.Checked)
    End Function

    ''' <summary>
    ''' Anything other than a checked specific date option, including nothing checked, maps to
    ''' RemarkEndTime, so use IsResolveMessageStartTimeSelected to tell those cases apart.
    ''' </summary>
    Private Function GetCurrentResolveMessageStartTimeType() As ResolveMessageTime.TimeType
        If rdbResolveMessageStartTimeSpecific.Checked Then
            Return ResolveMessageTime.TimeType.SpecificDate
        Else
            Return ResolveMessageTime.TimeType.RemarkEndTime
        End If
    End Function

    ''' <summary>
    ''' Only a specific date produces a value; the remark end time option returns Nothing.
    ''' </summary>
    Private Function GetCurrentResolveMessageStartTime() As DateTime?
        If GetCurrentResolveMessageStartTimeType() = ResolveMessageTime.TimeType.SpecificDate Then
            Return dtpResolveMessageStartTime.Value
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Brings up the resolve message tab, selecting it when visible and otherwise clicking its menu
    ''' item, and then presets the start time.
    ''' </summary>
    Private Sub SetupForResolve()
        If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then
            tbcSettingsTabs.SelectTab(tabResolveMessage)
        Else
            tsmResolveMessage.PerformClick()
        End If

        Dim currentTime = DateTime.Now
        If currentTime < Remark.EndTime Then
            ' Truncates to the whole minute: 14:37:52 becomes 14:37:00.
            dtpResolveMessageStartTime.Value = New DateTime(currentTime.Year, currentTime.Month, currentTime.Day, currentTime.Hour, currentTime.Minute, 0)
            rdbResolveMessageStartTimeSpecific.Checked = True
        Else
            rdbResolveMessageStartTimeRemarkEndTime.Checked = True
            ' Sets the duration to the minutes elapsed since the remark's end time plus 1440. With
            ' an end of 10:00 and a current time of 12:30, that is 150 + 1440 = 1590 minutes.
            numResolveMessageDuration.DurationInMinutes = CInt((currentTime - Remark.EndTime).TotalMinutes) + 1440
        End If

        ' The command line override is popped, so it is applied once. It is applied after the
        ' defaults above and replaces them.
        If CommandLineInterface.Instance.RemarkPropertiesToOverwrite.ContainsKey(RemarkProperty.ResolveMessage) Then
            Dim overwriteResolveMessage = DirectCast(CommandLineInterface.Instance.RemarkPropertiesToOverwrite.Pop(RemarkProperty.ResolveMessage), MobileResolveMessage)
            InitializeResolveMessage(overwriteResolveMessage)
        End If
    End Sub

#End Region

#Region "Helpers"

    Private Sub ShowRemarkPublishedOnceWarning()
        ' Callout with no link text, link or custom colors.
        ShowCalloutProvider(My.Resources.frmRemark_RemarkPublishedOnceWarningCaption, My.Resources.frmRemark_RemarkPublishedOnceWarningBody, "", Nothing, False, Nothing, Nothing)
    End Sub

    Private Sub ShowRemarkEarlyResolvedWarning()
        ' Unlike the published-once warning, this callout carries a help link and colors parsed
        ' from HTML color strings, and the method then brings up the resolve message tab the same
        ' way SetupForResolve does.
        ShowCalloutProvider(My.Resources.frmRemark_RemarkCompletedEarlyWarningCaption, My.Resources.frmRemark_RemarkCompletedEarlyWarningBody, My.Resources.Common_WhatDoesThisMean, New Uri(Core.Help.GenerateHelpLink(Core.Help.HelpLinkType.MobileRemarkResolvedAheadOfSchedule)), False, ColorTranslator.FromHtml(CalloutProviderResolvedEarlyBackgroundColorString), ColorTranslator.FromHtml(CalloutProviderResolvedEarlyBackgroundLinkColorString))

        If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then
            tbcSettingsTabs.SelectTab(tabResolveMessage)
        Else
            tsmResolveMessage.PerformClick()
        End If
    End Sub

#End Region

#Region "Categories"

    ''' <summary>
    ''' After OK, the selection shows exactly the picked categories: new ones are added and
    ''' selected, and ones already listed are selected instead of duplicated.
    ''' </summary>
    Private Sub AddCategory()
        Dim frmCategoryBrowser As New frmCategoryBrowser(_remark.RemarkGroup)
        If frmCategoryBrowser.ShowDialog(Me) = DialogResult.OK Then
            dgvCategories.ClearSelection()
            For Each category In frmCategoryBrowser.SelectedCategories
                If Not dgvCategories.ContainsRowIdentifier(category.Id) Then
                    Dim categoryRow = CreateCategoryRow(category)
                    dgvCategories.AddRow(category.Id, categoryRow)
                    categoryRow.Selected = True
                Else
                    dgvCategories.GetRow(category.Id).Selected = True
                End If
            Next
            dgvCategories.RestoreGridSort()
        End If
    End Sub

    Private Sub RemoveCategories()
        ' AndAlso skips the confirmation dialog when nothing is selected; the dialog is given the
        ' number of rows to remove.
        If dgvCategories.SelectedRows.Count > 0 AndAlso New frmEntryConfirmation(dgvCategories.SelectedRows.Count).ShowDialog() = DialogResult.OK Then
            For Each row As DataGridViewRow In dgvCategories.SelectedRows
                dgvCategories.RemoveRow(row)
            Next
        End If
    End Sub

    Private Function CreateCategoryRow(category As CategoryReference) As DataGridViewRow
        Dim categoryRow As New DataGridViewRow()
        categoryRow.CreateCells(dgvCategories)
        EditCategoryeRow(categoryRow, category)

        Return categoryRow
    End Function

    ''' <summary>
    ''' The path is prefixed with the root group name. A remark group Id missing from
    ''' MobileRemarkGroups shows the not-available text.
    ''' </summary>
    Private Function EditCategoryeRow(row As DataGridViewRow, category As CategoryReference) As DataGridViewRow
        row.Tag = category
        row.Cells(clmCategoryCaption.Index).Value = category.Caption
        row.Cells(clmCategoryPath.Index).Value = My.Resources.Categories_RootCategoryGroupName & category.Path
        row.Cells(clmCategoryRemarkGroup.Index).Value = If(MobileRemarkGroups.List.ContainsKey(category.RemarkGroupId), MobileRemarkGroups.List(category.RemarkGroupId).Name, My.Resources.Common_NotAvailable)

        Return row
    End Function

    ''' <summary>
    ''' Rebuilds the category grid in the same clear, add, restore and notify order as the other
    ''' Fill methods.
    ''' </summary>
    Private Sub FillCategoryList(categories As CategoryReferenceCollection)
        If dgvCategories.RowCount > 0 Then
            dgvCategories.ClearRows()
        End If

        For Each category In categories.Values.OfType(Of CategoryReference)()
            dgvCategories.AddRow(category.Id, CreateCategoryRow(category))
        Next
        dgvCategories.RestoreColumnSettings(My.Settings.MobileRemarkCategoryColumnSettings.OrderBy(Function(c) c.Order))
        dgvCategories.RestoreGridSort()

        dgvCategories_SelectionChanged(dgvCategories, EventArgs.Empty)
    End Sub

#End Region

#Region "Registration Options"

    ''' <summary>
    ''' Domains and codes go into the same grid and share its row identifiers. Picked entries
    ''' already listed are selected instead of added again.
    ''' </summary>
    Private Sub AddDomain()
        Dim frmDomainBrowser As New frmDomainBrowser(_remark.RemarkGroup)
        If frmDomainBrowser.ShowDialog(Me) = DialogResult.OK Then
            dgvRegistrationOptions.ClearSelection()
            For Each domain In frmDomainBrowser.SelectedDomains
                If Not dgvRegistrationOptions.ContainsRowIdentifier(domain.Id) Then
                    Dim domainRow = CreateRegistrationOptionRow(domain)
                    dgvRegistrationOptions.AddRow(domain.Id, domainRow)
                    domainRow.Selected = True
                Else
                    dgvRegistrationOptions.GetRow(domain.Id).Selected = True
                End If
            Next
            dgvRegistrationOptions.RestoreGridSort()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as AddDomain, but for codes picked in the code browser.
    ''' </summary>
    Private Sub AddCode()
        Dim frmCodeBrowser As New frmCodeBrowser(_remark.RemarkGroup)
        If frmCodeBrowser.ShowDialog(Me) = DialogResult.OK Then
            dgvRegistrationOptions.ClearSelection()
            For Each code In frmCodeBrowser.SelectedCodes
                If Not dgvRegistrationOptions.ContainsRowIdentifier(code.Id) Then
                    Dim codeRow = CreateRegistrationOptionRow(code)
                    dgvRegistrationOptions.AddRow(code.Id, codeRow)
                    codeRow.Selected = True
                Else
                    dgvRegistrationOptions.GetRow(code.Id).Selected = True
                End If
            Next
            dgvRegistrationOptions.RestoreGridSort()
        End If
    End Sub

    Private Sub RemoveRegistrationsOptions()
        ' Confirms only when rows are selected and removes them only on OK.
        If dgvRegistrationOptions.SelectedRows.Count > 0 AndAlso New frmEntryConfirmation(dgvRegistrationOptions.SelectedRows.Count).ShowDialog() = DialogResult.OK Then
            For Each row As DataGridViewRow In dgvRegistrationOptions.SelectedRows
                dgvRegistrationOptions.RemoveRow(row)
            Next
        End If
    End Sub

    Private Function CreateRegistrationOptionRow(registrationOptionReference As RegistrationOptionReference) As DataGridViewRow
        Dim registrationOptionRow As New DataGridViewRow()
        registrationOptionRow.CreateCells(dgvRegistrationOptions)
        EditRegistrationOptionRow(registrationOptionRow, registrationOptionReference)

        Return registrationOptionRow
    End Function

    ''' <summary>
    ''' The type column shows an icon and tooltip, while its sort index goes into a separate value
    ''' column that the type can be sorted by.
    ''' </summary>
    Private Function EditRegistrationOptionRow(row As DataGridViewRow, registrationOptionReference As RegistrationOptionReference) As DataGridViewRow
        row.Tag = registrationOptionReference
        Dim typeImage = registrationOptionReference.GetTypeImage()
        row.Cells(clmRegistrationOptionTypeImage.Index).Value = typeImage.Icon
        row.Cells(clmRegistrationOptionTypeImage.Index).ToolTipText = typeImage.ToolTip
        row.Cells(clmRegistrationOptionTypeImageValue.Index).Value = typeImage.SortIndex
        row.Cells(clmRegistrationOptionCaption.Index).Value = registrationOptionReference.Caption
        row.Cells(clmRegistrationOptionRemarkGroup.Index).Value = If(MobileRemarkGroups.List.ContainsKey(registrationOptionReference.RemarkGroupId), MobileRemarkGroups.List(registrationOptionReference.RemarkGroupId).Name, My.Resources.Common_NotAvailable)

        Return row
    End Function

    ''' <summary>
    ''' Rebuilds the registration option grid in the same clear, add, restore and notify order as
    ''' the other Fill methods.
    ''' </summary>
    Private Sub FillRegistrationOptionList(registrationOptions As RegistrationOptionReferenceCollection)
        If dgvRegistrationOptions.RowCount > 0 Then
            dgvRegistrationOptions.ClearRows()
        End If

        For Each registrationOption In registrationOptions.Values.OfType(Of RegistrationOptionReference)()
            Dim registrationOptionRow = CreateRegistrationOptionRow(registrationOption)
            dgvRegistrationOptions.AddRow(registrationOption.Id, registrationOptionRow)
        Next
        dgvRegistrationOptions.RestoreColumnSettings(My.Settings.MobileRemarkRegistrationOptionColumnSettings.OrderBy(Function(c) c.Order))
        dgvRegistrationOptions.RestoreGridSort()

        dgvRegistrationOptions_SelectionChanged(dgvRegistrationOptions, EventArgs.Empty)
    End Sub

#End Region

#Region "Remark Tags"

    ''' <summary>
    ''' Ignores a tag that is already present. Each tag becomes a LinkLabel whose click and key
    ''' handlers are wired here, with a tooltip showing the remove text.
    ''' </summary>
    Private Sub AddTag(remarkTag As String)
        If Not _currentTags.ContainsKey(remarkTag) Then
            Dim currentTag As New Tag(remarkTag)
            _currentTags.Add(currentTag)

            Dim tagLabel As New LinkLabel()
            tagLabel.Text = remarkTag
            tagLabel.AutoSize = True
            tagLabel.Margin = New Padding(0, 0, 2, 3)
            tagLabel.LinkColor = Color.Black
            ' The label takes the button's tab index and the button moves one higher, so tags are
            ' tabbed in the order they were added, before the add button.
            tagLabel.TabIndex = btnAddTag.TabIndex
            tooltipAppIcons.SetToolTip(tagLabel, My.Resources.Common_Option_Remove)
            AddHandler tagLabel.LinkClicked, AddressOf RemarkTag_LinkClicked
            AddHandler tagLabel.KeyDown, AddressOf RemarkTag_KeyDown

            flpTags.Controls.Add(tagLabel)
            btnAddTag.TabIndex += 1
            ' Moves the add button directly after the new label so that it stays last in the flow
            ' panel; focus then returns to the button.
            flpTags.Controls.SetChildIndex(btnAddTag, flpTags.Controls.GetChildIndex(tagLabel) + 1)
            btnAddTag.Select()
        End If
    End Sub

#End Region

#Region "Localization"

    ''' <summary>
    ''' Shows or hides the three localization editor links together.
    ''' </summary>
    Private Sub ShowLocalizationEditorLinks(show As Boolean)
        lnkReason.Visible = show
        lnkMessage.Visible = show
        lnkResolveMessage.Visible = show
    End Sub

#End Region

End Class
