' Keeps the remark form's warning and status-update grids in step with the remark being edited;
' each row holds its Warning or StatusUpdate object in a hidden cell next to display cells for
' time, presentation icon and resolved message text. Add and edit commit the form's unsaved state
' into _remark.Copy(), open a modal editor whose preview requests go to Preview, and on OK rewrite
' the row, restore the sort and refresh cultures. Offset-based times are computed from
' dtpStartTime, so the date-refresh methods recompute those rows. Warnings can be copied and
' pasted through a shared clipboard keyed by context, and the impact chart summarises one, several
' or all published warnings.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Enumerations
Imports PRIRADEX.Utils


Partial Class frmRemark
    Inherits Form

#Region "Subs (DataGrid)"

#Region "Subs (Warning DataGrid)"

    ''' <summary>
    ''' Copies the current column layout of each of the seven grids into its user-settings entry,
    ''' then persists them all at once; a failing save is logged and swallowed, so callers never see
    ''' the exception.
    ''' </summary>
    Private Sub SaveColumnSettings()

        dgvWarnings.TransferColumnSettings(My.Settings.RemarkEarlyWarningColumnSettings)
        dgvStatusUpdates.TransferColumnSettings(My.Settings.RemarkStatusUpdateColumnSettings)
        dgvNetwork.TransferColumnSettings(My.Settings.RemarkNetworkColumnSettings)
        dgvDirectoryServiceObjects.TransferColumnSettings(My.Settings.RemarkDirectoryServiceObjectColumnSettings)
        dgvDirectoryServiceAttributes.TransferColumnSettings(My.Settings.RemarkDirectoryServiceAttributeColumnSettings)
        dgvRegistry.TransferColumnSettings(My.Settings.RemarkRegistryColumnSettings)
        dgvExternalRecipients.TransferColumnSettings(My.Settings.RemarkExternalRecipientColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "FBF9")
        End Try

    End Sub

    ''' <summary>
    ''' Only the warn-once checkbox follows the flag; no other warning control is touched here.
    ''' </summary>
    Private Sub ToggleShowWarningsEnabled(enabled As Boolean)

        cbxWarnOnceOnly.Enabled = enabled

    End Sub

#Region "Subs (Warnings)"

    ''' <summary>
    ''' Pending translations are flushed first and the form's unsaved values are committed into the
    ''' object from _remark.Copy(), so the dialog and its previews see current input while _remark
    ''' itself is left alone.
    ''' </summary>
    Private Sub AddWarning()

        UpdateCurrentTranslations()
        Dim remark As Remark = _remark.Copy()
        CommitUiChangesToRemark(remark)

        Dim frmWarning As New frmRemarkWarning(_currentCulture, AvailableCultures, remark)
        AddHandler frmWarning.PreviewRequested, AddressOf Preview
        Dim result As DialogResult = frmWarning.ShowDialog(Me.ParentForm)
        ' The handler is detached once the modal dialog returns, so the finished dialog no longer
        ' holds a delegate pointing at this form.
        RemoveHandler frmWarning.PreviewRequested, AddressOf Preview

        If result = DialogResult.OK Then
            dgvWarnings.ClearSelection()
            ' Rows.Add appends at the end whatever the active sort is, so RestoreGridSort has to
            ' follow; the cultures of the new message are merged in and the current language is
            ' reapplied so every row reflects them.
            dgvWarnings.Rows.Add(CreateWarningRow(frmWarning.Warning))
            dgvWarnings.RestoreGridSort()
            UpdateAvailableCultures(frmWarning.Warning.Message.AvailableCultures)
            ChangeLanguage(_currentCulture, True)
        End If

    End Sub

    ''' <summary>
    ''' The dialog edits warning.Clone() rather than the object stored in the row, and the row is
    ''' rewritten only on OK, so Cancel leaves the grid exactly as it was.
    ''' </summary>
    Private Sub EditWarning(ByVal warning As Warning)

        UpdateCurrentTranslations()
        Dim remark As Remark = _remark.Copy()
        CommitUiChangesToRemark(remark)

        Dim frmWarning As New frmRemarkWarning(DirectCast(warning.Clone(), Warning), _currentCulture, AvailableCultures, remark)
        AddHandler frmWarning.PreviewRequested, AddressOf Preview
        Dim result As DialogResult = frmWarning.ShowDialog(Me.ParentForm)
        RemoveHandler frmWarning.PreviewRequested, AddressOf Preview

        If result = DialogResult.OK Then
            ' The row is located by ID because the dialog returns its own Warning instance; the
            ' first match is rewritten. If no row matches, the grid is unchanged but cultures are
            ' still updated.
            For Each row As DataGridViewRow In dgvWarnings.Rows
                If DirectCast(row.Cells(clmWarning.Index).Value, Warning).ID.Equals(frmWarning.Warning.ID) Then
                    EditWarningRow(row, frmWarning.Warning)
                    dgvWarnings.RestoreGridSort()
                    Exit For
                End If
            Next

            UpdateAvailableCultures(frmWarning.Warning.Message.AvailableCultures)
            ChangeLanguage(_currentCulture, True)
        End If

    End Sub

    ''' <summary>
    ''' The confirmation dialog is given the number of selected rows, and rows are removed only when
    ''' it returns OK; with nothing selected no dialog appears.
    ''' </summary>
    Private Sub RemoveWarnings()

        If dgvWarnings.SelectedRows.Count > 0 Then
            Dim result As DialogResult = New frmEntryConfirmation(dgvWarnings.SelectedRows.Count).ShowDialog()
            If result = DialogResult.OK Then
                For Each row As DataGridViewRow In dgvWarnings.SelectedRows
                    dgvWarnings.Rows.Remove(row)
                Next
            End If
        End If

    End Sub

    Private Function CreateWarningRow(ByVal warning As Warning) As DataGridViewRow

        Dim row As New DataGridViewRow()
        ' CreateCells builds one cell per column of dgvWarnings, so the column indexes used by
        ' EditWarningRow are valid before the row is added to the grid.
        row.CreateCells(dgvWarnings)
        EditWarningRow(row, warning)

        Return row

    End Function

    Private Function EditWarningRow(ByVal row As DataGridViewRow, ByVal warning As Warning) As DataGridViewRow

        Return EditWarningRow(row, warning, _currentCulture)

    End Function

    ''' <summary>
    ''' Rewrites every cell of a warning row. The hidden clmWarning cell is what the other methods
    ''' read back, so each row built here always carries its Warning object.
    ''' </summary>
    Private Function EditWarningRow(ByVal row As DataGridViewRow, ByVal warning As Warning, ByVal culture As Globalization.CultureInfo) As DataGridViewRow

        row.Cells(clmWarning.Index).Value = warning
        ' Typing the hidden time cell as Date lets the grid sort it chronologically, whereas the
        ' visible time text would only sort alphabetically.
        row.Cells(clmWarningTimeValue.Index).ValueType = GetType(Date)

        Dim date_ As Date
        ' Absolute warnings show their date directly. Offset warnings lie that many minutes before
        ' the start picker: with a start of 10:00 and an offset of 90, TimeSpan(0, 90, 0) gives
        ' 08:30. The cell then shows the minutes text and the tooltip shows the 08:30 time.
        If warning.Time.Type = WarningTime.TimeType.Date Then
            date_ = DirectCast(warning.Time, WarningTimeDate).Value
            row.Cells(clmWarningTimeValue.Index).Value = date_
            row.Cells(clmWarningTime.Index).Value = date_.GetDateAndTimeString(True)
        Else
            date_ = dtpStartTime.Value.Subtract(New TimeSpan(0, DirectCast(warning.Time, WarningTimeOffset).Value, 0))
            row.Cells(clmWarningTimeValue.Index).Value = date_
            row.Cells(clmWarningTime.Index).ToolTipText = date_.GetDateAndTimeString(True)
            row.Cells(clmWarningTime.Index).Value = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesBefore, DirectCast(warning.Time, WarningTimeOffset).Value)
        End If

        ' The image cell has no usable order, so the separate value cell holds SortIndex for
        ' sorting by presentation type.
        Dim typeIcon As IconContainer = warning.PresentationType.GetTypeImage()

        row.Cells(clmWarningPresentationType.Index).Value = typeIcon.Icon
        row.Cells(clmWarningPresentationType.Index).ToolTipText = typeIcon.ToolTip
        row.Cells(clmWarningPresentationTypeValue.Index).Value = typeIcon.SortIndex

        Dim remark As Remark = _remark.Copy()
        CommitUiChangesToRemark(remark)
        ' The localized XML message for the requested culture is turned into plain text, then its
        ' variables are resolved against the start time, the end time, the remark's current end
        ' time and this warning's own date, with ToLiteralDateTime as the formatter.
        row.Cells(clmWarningMessage.Index).Value = VariableResolver.Resolve(Core.TextConverter.XmlToPlainText(warning.Message.GetLocalization(culture), True),
                                                                            dtpStartTime.Value,
                                                                            dtpEndTime.Value,
                                                                            GetRemarkCurrentEndTime(),
                                                                            date_,
                                                                            AddressOf ToLiteralDateTime)

        Return row

    End Function

    ''' <summary>
    ''' Linear scan by ID; returns Nothing when no row matches, so callers must check for it.
    ''' </summary>
    Private Function GetWarningRow(ByVal warningId As Guid) As DataGridViewRow

        For Each row As DataGridViewRow In dgvWarnings.Rows
            Dim warning As Warning = DirectCast(row.Cells(clmWarning.Index).Value, Warning)
            If warningId = warning.ID Then
                Return row
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Rebuilds the grid from a collection; Values.OfType skips any entry that is not a Warning.
    ''' </summary>
    Private Sub FillWarningsList(ByVal warnings As WarningCollection)

        If dgvWarnings.RowCount > 0 Then
            dgvWarnings.ClearRows()
        End If

        For Each warning As Warning In warnings.Values.OfType(Of Warning)()
            dgvWarnings.Rows.Add(CreateWarningRow(warning))
        Next

        ' Saved column settings are applied in ascending Order so that display positions are
        ' restored in sequence, and then the saved sort is reapplied to the new rows.
        dgvWarnings.RestoreColumnSettings(My.Settings.RemarkEarlyWarningColumnSettings.OrderBy(Function(c) c.Order))
        dgvWarnings.RestoreGridSort()

        ' Calling the selection handler directly brings the selection-dependent state in line with
        ' the freshly loaded rows.
        dgvWarnings_SelectionChanged(dgvWarnings, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Only offset warnings depend on dtpStartTime, so only those rows are recomputed; date-based
    ''' rows keep their values.
    ''' </summary>
    Private Sub RefreshWarningListDates()

        For Each row As DataGridViewRow In dgvWarnings.Rows
            Dim warning As Warning = DirectCast(row.Cells(clmWarning.Index).Value, Warning)
            If warning.Time.Type = WarningTime.TimeType.Offset Then
                EditWarningRow(row, warning)
            End If
        Next

        dgvWarnings.RestoreGridSort()

    End Sub

    ''' <summary>
    ''' Every row is rebuilt because the message text depends on the culture passed in, not on
    ''' _currentCulture.
    ''' </summary>
    Private Sub RefreshWarningListMessages(ByVal culture As Globalization.CultureInfo)

        For Each row As DataGridViewRow In dgvWarnings.Rows
            Dim warning As Warning = DirectCast(row.Cells(clmWarning.Index).Value, Warning)
            EditWarningRow(row, warning, culture)
        Next

        dgvWarnings.RestoreGridSort()

    End Sub

    ''' <summary>
    ''' Each copied warning is stored with a remark copy whose StartTime is set to the current
    ''' picker value, giving the paste step the reference start time the warning was copied from.
    ''' </summary>
    Private Sub CopyWarnings()

        If dgvWarnings.SelectedRows.Count > 0 Then

            Dim items As New List(Of Clipboard(Of ClipboardContext).Item)
            For Each row As DataGridViewRow In dgvWarnings.SelectedRows
                Dim remark As Remark = _remark.Copy()

                remark.StartTime = dtpStartTime.Value
                items.Add(New Clipboard(Of ClipboardContext).Item(remark, DirectCast(row.Cells(clmWarning.Index).Value, Warning)))
            Next

            _clipboard.AddItems(ClipboardContext.Warnings, items, False)

            ' Enables the insert menu entry now that the clipboard holds warnings.
            tmiWarningInsert.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Runs only while the clipboard context is Warnings, so items copied from another grid are
    ''' ignored.
    ''' </summary>
    Private Sub PasteWarnings()

        If _clipboard.Context = ClipboardContext.Warnings Then

            UpdateCurrentTranslations()
            dgvWarnings.ClearSelection()

            For Each item As Clipboard(Of ClipboardContext).Item In _clipboard.Items

                ' Each pasted warning is derived from the source remark's start time, the current
                ' picker start time and the cultures of the current message. It goes through
                ' CreateWarningRow, so its displayed time follows this form's start picker.
                Dim warning As Warning = DirectCast(item.Value, Warning).CopyAndKeepTimeDelta(DirectCast(item.Source, Remark).StartTime,
                                                                                              dtpStartTime.Value,
                                                                                              _currentMessage.AvailableCultures)
                Dim row As DataGridViewRow = CreateWarningRow(warning)

                dgvWarnings.Rows.Add(row)
                ' Pasted rows are left selected, and they are the only selection because it was
                ' cleared beforehand.
                row.Selected = True
            Next

            dgvWarnings.RestoreGridSort()

        End If

    End Sub

    ''' <summary>
    ''' Chooses the chart data by grid state. With no rows it shows the default impact. With one
    ''' selected row it shows that warning's stored impact, or the default if there is none.
    ''' Otherwise it shows the average over published warnings: all of _remark.Warnings when nothing
    ''' is selected, or only the selected rows.
    ''' </summary>
    Private Sub UpdateWarningImpactChart()

        Dim entries As BarChart.ChartEntry()
        Dim label As String

        If dgvWarnings.RowCount = 0 Then
            Dim defaultImpact As Impact = Impact.CreateDefaultImpact()

            entries = BarChart.CreateChartEntries(defaultImpact, _remark.RequiredConfirmation)
            label = defaultImpact.ToLongAverageValueString(_remark.RequiredConfirmation)
        ElseIf dgvWarnings.SelectedRows.Count = 1 Then
            Dim warning As Warning = DirectCast(dgvWarnings.SelectedRows(0).Cells(clmWarning.Index).Value, Warning)
            ' The null-conditional makes the result Nothing when _remark.Impact is Nothing, which
            ' falls through to the default impact just like a missing ID.
            Dim warningImpact As Impact = _remark.Impact?.WarningImpacts.TryGetValue(warning.ID)
            If warningImpact Is Nothing Then
                warningImpact = Impact.CreateDefaultImpact()
            End If

            entries = BarChart.CreateChartEntries(warningImpact, _remark.RequiredConfirmation)
            ' The single-warning legend also takes whether the warning was published once since
            ' _lastPublicationDate, and the reading-confirmation count state at the current time.
            label = warningImpact.ToLongValueString(_remark.RequiredConfirmation, warning.IsPublishedOnce(_lastPublicationDate), _remark.GetReadingConfirmationCountState(Date.Now))
        Else
            Dim impacts As New List(Of Impact)
            If dgvWarnings.SelectedRows.Count = 0 Then
                ' With rows present but none selected, impacts come from _remark.Warnings via
                ' GetImpact rather than from the grid rows, filtered to warnings published once.
                impacts = _remark.Warnings.Where(Function(warning) warning.Value.IsPublishedOnce(_lastPublicationDate)).Select(Function(warning) warning.Value.GetImpact(_remark)).ToList()
            Else
                For Each row As DataGridViewRow In dgvWarnings.SelectedRows
                    Dim warning As Warning = DirectCast(row.Cells(clmWarning.Index).Value, Warning)
                    If warning.IsPublishedOnce(_lastPublicationDate) Then
                        Dim warningImpact As Impact = _remark.Impact?.WarningImpacts.TryGetValue(warning.ID)
                        If warningImpact Is Nothing Then
                            warningImpact = Impact.CreateDefaultImpact()
                        End If

                        impacts.Add(warningImpact)
                    End If
                Next
            End If

            Dim averageimpact As Impact = impacts.CalculateAverageImpact()

            entries = BarChart.CreateChartEntries(averageimpact, _remark.RequiredConfirmation)
            label = averageimpact.ToLongAverageValueString(_remark.RequiredConfirmation)
        End If

        ' The legend text is replaced only while the refresh control is not loading; the bar
        ' values are always updated.
        If Not arbWarningImpactRefresh.IsLoading Then
            bclWarningImpact.ChartLegend = label
        End If
        bclWarningImpact.Values = entries

    End Sub

#End Region

#Region "Subs (Status Update)"

    ''' <summary>
    ''' Same flow as AddWarning, using the status-update dialog and grid: commit into the copy, open
    ''' the dialog modally, and on OK add the row, restore the sort and merge cultures.
    ''' </summary>
    Private Sub AddStatusUpdate()

        UpdateCurrentTranslations()
        Dim remark As Remark = _remark.Copy()
        CommitUiChangesToRemark(remark)

        Dim frmStatusUpdate As New frmRemarkStatusUpdate(_currentCulture, AvailableCultures, remark)
        AddHandler frmStatusUpdate.PreviewRequested, AddressOf Preview
        Dim result = frmStatusUpdate.ShowDialog(Me.ParentForm)
        RemoveHandler frmStatusUpdate.PreviewRequested, AddressOf Preview

        If result = DialogResult.OK Then
            dgvStatusUpdates.ClearSelection()
            dgvStatusUpdates.Rows.Add(CreateStatusUpdateRow(frmStatusUpdate.StatusUpdate))
            dgvStatusUpdates.RestoreGridSort()
            UpdateAvailableCultures(frmStatusUpdate.StatusUpdate.Message.AvailableCultures)
            ChangeLanguage(_currentCulture, True)
        End If

    End Sub

    ''' <summary>
    ''' The dialog edits a clone; on OK the matching row is found by ID and rewritten, and cultures
    ''' are merged even if no row matched.
    ''' </summary>
    Private Sub EditStatusUpdate(ByVal statusUpdate As StatusUpdate)

        UpdateCurrentTranslations()
        Dim remark As Remark = _remark.Copy()
        CommitUiChangesToRemark(remark)

        Dim frmStatusUpdate As New frmRemarkStatusUpdate(DirectCast(statusUpdate.Clone(), StatusUpdate), _currentCulture, AvailableCultures, remark)
        AddHandler frmStatusUpdate.PreviewRequested, AddressOf Preview
        Dim result = frmStatusUpdate.ShowDialog(Me.ParentForm)
        RemoveHandler frmStatusUpdate.PreviewRequested, AddressOf Preview

        If result = DialogResult.OK Then
            For Each row As DataGridViewRow In dgvStatusUpdates.Rows
                If DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate).ID.Equals(frmStatusUpdate.StatusUpdate.ID) Then
                    EditStatusUpdateRow(row, frmStatusUpdate.StatusUpdate)
                    dgvStatusUpdates.RestoreGridSort()
                    Exit For
                End If
            Next

            UpdateAvailableCultures(frmStatusUpdate.StatusUpdate.Message.AvailableCultures)
            ChangeLanguage(_currentCulture, True)
        End If

    End Sub

    ''' <summary>
    ''' Removal happens only after the confirmation dialog, which shows the selected count, returns
    ''' OK.
    ''' </summary>
    Private Sub RemoveStatusUpdates()

        If dgvStatusUpdates.SelectedRows.Count > 0 Then
            Dim result As DialogResult = New frmEntryConfirmation(dgvStatusUpdates.SelectedRows.Count).ShowDialog()
            If result = DialogResult.OK Then

                For Each row As DataGridViewRow In dgvStatusUpdates.SelectedRows
                    dgvStatusUpdates.Rows.Remove(row)
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Cells are created from dgvStatusUpdates' columns before filling, so the status-update column
    ''' indexes are valid.
    ''' </summary>
    Private Function CreateStatusUpdateRow(ByVal statusUpdate As StatusUpdate) As DataGridViewRow

        Dim row As New DataGridViewRow()
        row.CreateCells(dgvStatusUpdates)
        EditStatusUpdateRow(row, statusUpdate)
        Return row

    End Function

    Private Function EditStatusUpdateRow(ByVal row As DataGridViewRow, ByVal statusUpdate As StatusUpdate) As DataGridViewRow

        Return EditStatusUpdateRow(row, statusUpdate, _currentCulture)

    End Function

    Private Function EditStatusUpdateRow(ByVal row As DataGridViewRow, ByVal statusUpdate As StatusUpdate, ByVal culture As Globalization.CultureInfo) As DataGridViewRow

        row.Cells(clmStatusUpdate.Index).Value = statusUpdate
        ' The Date value type keeps chronological sorting on the hidden time cell.
        row.Cells(clmStatusUpdateTimeValue.Index).ValueType = GetType(Date)

        Dim date_ As Date
        ' Unlike warnings, offsets here count forward from the start picker: with a start of 10:00
        ' and an offset of 45, the row time is 10:45, shown as the minutes-after text with 10:45
        ' in the tooltip.
        If statusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
            date_ = DirectCast(statusUpdate.Time, StatusUpdateTimeDate).Value
            row.Cells(clmStatusUpdateTimeValue.Index).Value = date_
            row.Cells(clmStatusUpdateTime.Index).Value = date_.GetDateAndTimeString(True)
        Else
            date_ = dtpStartTime.Value.Add(New TimeSpan(0, DirectCast(statusUpdate.Time, StatusUpdateTimeOffset).Value, 0))
            row.Cells(clmStatusUpdateTimeValue.Index).Value = date_
            row.Cells(clmStatusUpdateTime.Index).ToolTipText = date_.GetDateAndTimeString(True)
            row.Cells(clmStatusUpdateTime.Index).Value = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesAfter, DirectCast(statusUpdate.Time, StatusUpdateTimeOffset).Value)
        End If


        Dim typeIcon As IconContainer = statusUpdate.PresentationType.GetTypeImage()

        row.Cells(clmStatusUpdatePresentationType.Index).Value = typeIcon.Icon
        row.Cells(clmStatusUpdatePresentationType.Index).ToolTipText = typeIcon.ToolTip
        row.Cells(clmStatusUpdatePresentationTypeValue.Index).Value = typeIcon.SortIndex

        ' The message is resolved as for warnings, with this status update's computed time passed
        ' as the item date.
        row.Cells(clmWarningMessage.Index).Value = VariableResolver.Resolve(Core.TextConverter.XmlToPlainText(statusUpdate.Message.GetLocalization(culture), True),
                                                                            dtpStartTime.Value,
                                                                            dtpEndTime.Value,
                                                                            GetRemarkCurrentEndTime(),
                                                                            date_,
                                                                            AddressOf ToLiteralDateTime)

        Return row

    End Function

    ''' <summary>
    ''' Returns the first row whose status update has the given ID, or Nothing.
    ''' </summary>
    Private Function GetStatusUpdateRow(ByVal statusUpdateId As Guid) As DataGridViewRow

        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            Dim statusUpdate As StatusUpdate = DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)
            If statusUpdate.ID = statusUpdateId Then
                Return row
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Clears and refills the grid from the collection, restores the saved column layout ordered by
    ''' Order and the sort, then runs the selection handler for the new rows.
    ''' </summary>
    Private Sub FillStatusUpdatesList(ByVal statusUpdates As StatusUpdateCollection)

        If dgvStatusUpdates.RowCount > 0 Then
            dgvStatusUpdates.ClearRows()
        End If

        For Each statusUpdate As StatusUpdate In statusUpdates.Values.OfType(Of StatusUpdate)()
            dgvStatusUpdates.Rows.Add(CreateStatusUpdateRow(statusUpdate))
        Next

        dgvStatusUpdates.RestoreColumnSettings(My.Settings.RemarkStatusUpdateColumnSettings.OrderBy(Function(c) c.Order))
        dgvStatusUpdates.RestoreGridSort()

        dgvStatusUpdates_SelectionChanged(dgvStatusUpdates, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Only offset status updates depend on the start picker, so only those rows are recomputed
    ''' before the sort is restored.
    ''' </summary>
    Private Sub RefreshStatusUpdateListDates()

        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            Dim statusUpdate As StatusUpdate = DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)
            If statusUpdate.Time.Type = StatusUpdateTime.TimeType.Offset Then
                EditStatusUpdateRow(row, statusUpdate)
            End If
        Next

        dgvStatusUpdates.RestoreGridSort()

    End Sub

    ''' <summary>
    ''' Rebuilds every row for the given culture, since each message text is localized.
    ''' </summary>
    Private Sub RefreshStatusUpdateListMessages(ByVal culture As Globalization.CultureInfo)

        For Each row As DataGridViewRow In dgvStatusUpdates.Rows
            Dim statusUpdate As StatusUpdate = DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)
            EditStatusUpdateRow(row, statusUpdate, culture)
        Next

        dgvStatusUpdates.RestoreGridSort()

    End Sub

#End Region

#End Region

#End Region

End Class
