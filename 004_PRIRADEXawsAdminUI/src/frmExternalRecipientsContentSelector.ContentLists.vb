Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.Utils

' The content lists, recipient rows and default remark rows of the notification dialog, in the
' form of the e-mail dialog (frmEmailContentSelector) for e-mail and Teams recipients.
Partial Public Class frmExternalRecipientsContentSelector

#Region "Content lists"

    ''' <summary>
    ''' Both overloads fill only the object and message cells, so message rows carry no time value
    ''' or time text. FillMessageList hides clmTime, because a remark's message has no time of its
    ''' own.
    ''' </summary>
    Private Function EditMessageRow(ByVal row As DataGridViewRow, ByVal message As MultilingualString, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        ' clmObject keeps the source object and clmTimeValue the computed Date, while clmTime
        ' holds the display text.
        row.Cells(clmObject.Index).Value = message
        ' The Date value type is set on every row kind, so clmTimeValue stays typed as Date even
        ' in rows that store no time.
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)
        ' This plain text is what dgvSelection_ItemSelectionChanged later reads back from
        ' clmMessage as a String and passes to UpdateRemarkRow. The culture picks the
        ' localization, and the overload without a culture passes Nothing.
        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(message.GetLocalization(culture), True)

        Return row
    End Function
#End Region

#Region "Warnings"

    ''' <summary>
    ''' Guid.Empty is matched only by a warning whose ID is empty. So when the user switches to
    ''' warnings with the radio button, the list is refilled without preselecting a row.
    ''' </summary>
    Private Sub FillWarningsList()
        FillWarningsList(Guid.Empty)
    End Sub

    ''' <summary>
    ''' lvwRemarks_SelectedIndexChanged passes the stored ContentId here, so the warning chosen
    ''' earlier for this remark is selected again. _selectedRemark must be set before this is
    ''' called.
    ''' </summary>
    Private Sub FillWarningsList(ByVal selectedId As Guid)
        ' Reset selection
        dgvSelection.ClearRows()

        ' Set image
        clmType.Image = My.Resources.RemarkTypeWarningSmall

        ' The time column is shown for warnings, whereas message and resolve-message lists hide
        ' it.
        clmTime.Visible = True

        ' Fill with data
        For Each Warning As Warning In _selectedRemark.Warnings.Values
            ' Each row is built and filled apart from the grid, then added whole.
            Dim row As DataGridViewRow = CreateWarningRow(Warning)
            dgvSelection.Rows.Add(row)

            ' Select if choosen
            If selectedId.Equals(Warning.ID) Then
                ' Selecting a row raises dgvSelection.SelectionChanged. Its handler rewrites the
                ' selected remark row and every recipient row from this row's message, as long as
                ' exactly one remark and one grid row are selected.
                row.Selected = True
            End If
        Next

        ' Restore sort
        dgvSelection.RestoreGridSort()

        ' Ensure visibility
        dgvSelection.Visible = True
    End Sub

    ''' <summary>
    ''' The row is filled through the overload without a culture, so the message is localized with
    ''' Nothing as the culture.
    ''' </summary>
    Private Function CreateWarningRow(ByVal warning As Warning) As DataGridViewRow
        Dim row As New DataGridViewRow

        row.CreateCells(dgvSelection)

        EditWarningRow(row, warning)

        Return row
    End Function

    ''' <summary>
    ''' A Nothing culture is passed through to GetLocalization.
    ''' </summary>
    Private Function EditWarningRow(ByVal row As DataGridViewRow, ByVal warning As Warning) As DataGridViewRow
        Return EditWarningRow(row, warning, Nothing)
    End Function

    ''' <summary>
    ''' Time cells depend on Time.Type. A fixed date is used as is, while an offset is turned into a
    ''' date relative to _selectedRemark.StartTime, so _selectedRemark must be set.
    ''' </summary>
    Private Function EditWarningRow(ByVal row As DataGridViewRow, ByVal warning As Warning, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = warning
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)

        ' Any type other than Date is cast to WarningTimeOffset below.
        If warning.Time.Type = WarningTime.TimeType.Date Then
            row.Cells(clmTimeValue.Index).Value = CType(warning.Time, WarningTimeDate).Value
            ' For a fixed date, the sortable value and the display text come from the same date.
            row.Cells(clmTime.Index).Value = CType(warning.Time, WarningTimeDate).Value.GetDateAndTimeString
        Else
            ' Offset warnings lie that many minutes before StartTime. Example: StartTime 10:00
            ' with an offset of 30 gives 09:30.
            Dim warningDate As Date = _selectedRemark.StartTime.Subtract(New TimeSpan(0, CType(warning.Time, WarningTimeOffset).Value, 0))
            ' Storing the computed absolute date lets offset warnings and fixed-date warnings be
            ' compared on one scale.
            row.Cells(clmTimeValue.Index).Value = warningDate
            ' The display text shows only the minute count, for example "30" minutes before, and
            ' not the computed clock time.
            row.Cells(clmTime.Index).Value = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesBefore, CType(warning.Time, WarningTimeOffset).Value)
        End If

        ' The message is converted from its stored markup to plain text before it is shown.
        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(warning.Message.GetLocalization(culture), True)

        Return row
    End Function
#End Region

#Region "StatusUpdates"

    ''' <summary>
    ''' Called from the status-update radio button. With Guid.Empty, rows are preselected only for
    ''' an update whose ID is empty.
    ''' </summary>
    Private Sub FillStatusUpdateList()
        FillStatusUpdateList(Guid.Empty)
    End Sub

    ''' <summary>
    ''' The stored ContentId of the remark is passed here to restore its chosen status update.
    ''' </summary>
    Private Sub FillStatusUpdateList(ByVal selectedId As Guid)
        ' Reset selection
        dgvSelection.ClearRows()

        ' Set image
        clmType.Image = My.Resources.RemarkTypeUpdateSmall

        ' Status updates have times, so the time column is shown again after a message or
        ' resolve-message list has hidden it.
        clmTime.Visible = True

        ' Fill with data
        For Each StatusUpdate As StatusUpdate In _selectedRemark.StatusUpdates.Values
            ' Same pattern as warnings: the row is built and filled detached, then added.
            Dim row As DataGridViewRow = CreateStatusUpdateRow(StatusUpdate)
            dgvSelection.Rows.Add(row)

            ' Select if choosen
            If selectedId.Equals(StatusUpdate.ID) Then
                ' This raises SelectionChanged, which pushes the chosen text into the remark row.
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

        ' This gives the detached row one cell per current column of dgvSelection, so the column
        ' indexes used by the edit method are valid.
        row.CreateCells(dgvSelection)

        EditStatusUpdateRow(row, statusUpdate)

        Return row
    End Function

    Private Function EditStatusUpdateRow(ByVal row As DataGridViewRow, ByVal statusUpdate As StatusUpdate) As DataGridViewRow
        ' A Nothing culture is forwarded.
        Return EditStatusUpdateRow(row, statusUpdate, Nothing)
    End Function

    ''' <summary>
    ''' This mirrors EditWarningRow, but offsets are added to StartTime instead of subtracted.
    ''' </summary>
    Private Function EditStatusUpdateRow(ByVal row As DataGridViewRow, ByVal statusUpdate As StatusUpdate, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = statusUpdate
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)
        If statusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
            ' A fixed date is stored as is and formatted for display.
            row.Cells(clmTimeValue.Index).Value = CType(statusUpdate.Time, StatusUpdateTimeDate).Value
            row.Cells(clmTime.Index).Value = CType(statusUpdate.Time, StatusUpdateTimeDate).Value.GetDateAndTimeString
        Else
            ' Offset status updates lie that many minutes after StartTime. Example: StartTime
            ' 10:00 with an offset of 45 gives 10:45.
            Dim statusUpdateDate As Date = _selectedRemark.StartTime.AddMinutes(CType(statusUpdate.Time, StatusUpdateTimeOffset).Value)
            row.Cells(clmTimeValue.Index).Value = statusUpdateDate
            ' As with warnings, only the minute count is displayed, for example 45 minutes after.
            row.Cells(clmTime.Index).Value = String.Format(My.Resources.frmRemark_EditRemarkRow_MinutesAfter, CType(statusUpdate.Time, StatusUpdateTimeOffset).Value)
        End If

        ' The message is localized with the given culture and converted to plain text.
        row.Cells(clmMessage.Index).Value = TextConverter.XmlToPlainText(statusUpdate.Message.GetLocalization(culture), True)

        Return row
    End Function
#End Region

#Region "ResolveMessage"

    ''' <summary>
    ''' There is no selectedId overload, because a remark has a single resolve message.
    ''' rdbResolveMessage is visible only when ResolveMessage is not Nothing, but Content may still
    ''' be Nothing.
    ''' </summary>
    Private Sub FillResolveMessageList()
        ' Reset selection
        dgvSelection.ClearRows()

        ' Set image
        clmType.Image = My.Resources.RemarkTypeResolveMessageSmall

        ' A resolve message has no time of its own, so the column is hidden.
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

        ' Cells are created for the grid's current columns before they are filled.
        row.CreateCells(dgvSelection)

        EditResolveMessageRow(row, resolveMessage)

        Return row
    End Function

    Private Function EditResolveMessageRow(ByVal row As DataGridViewRow, ByVal resolveMessage As MultilingualString) As DataGridViewRow
        Return EditResolveMessageRow(row, resolveMessage, Nothing)
    End Function

    Private Function EditResolveMessageRow(ByVal row As DataGridViewRow, ByVal resolveMessage As MultilingualString, ByVal culture As System.Globalization.CultureInfo) As DataGridViewRow
        row.Cells(clmObject.Index).Value = resolveMessage
        ' No time value is stored here.
        row.Cells(clmTimeValue.Index).ValueType = GetType(Date)
        ' A missing resolve message shows the "not available" text instead of failing.
        row.Cells(clmMessage.Index).Value = If(resolveMessage IsNot Nothing, TextConverter.XmlToPlainText(resolveMessage.GetLocalization(culture), True), My.Resources.Common_NotAvailable)

        Return row
    End Function
#End Region

    ''' <summary>
    ''' Requires a mapping entry for _selectedRemark. The toolbar handler is called directly because
    ''' clearing the list leaves no selection.

#Region "Recipients"
    ''' <summary>
    ''' Requires a mapping entry for _selectedRemark.
    ''' </summary>
    Private Sub UpdateRecipientList()
        ' Items are rebuilt from scratch for the newly selected remark.
        lvwRecipients.Items.Clear()

        ' This requires the mapping entry of _selectedRemark. ToList copies the values before the
        ' loop adds items.
        For Each selectable In _selectedRemarkExportContentPerRemark(_selectedRemark.Id).SelectableRecipients.Values.ToList
            lvwRecipients.Items.Add(CreateRecipientRow(selectable.Recipient))
        Next

        ' After the rebuild nothing is selected, so Preview, Details and Remove are recomputed and
        ' all three are disabled.
        lvwRecipients_SelectedIndexChanged(Nothing, New EventArgs)
    End Sub

    Private Function CreateRecipientRow(recipient As IObjectIdentity) As ListViewItem
        Dim recipientItem As New ListViewItem

        ' The same routine fills new rows and refreshes existing ones, so both stay consistent.
        UpdateRecipientRow(recipientItem, recipient)

        Return recipientItem
    End Function

    ''' <summary>
    ''' Recipients missing from the mapping default to checked. A group shows how many of its
    ''' members have received the selected fragment, "[3/4]", with the latest date once all have.
    ''' </summary>
    Private Sub UpdateRecipientRow(item As ListViewItem, recipient As IObjectIdentity)
        ' Clearing first lets this run again on an existing item, as
        ' dgvSelection_ItemSelectionChanged does, without stacking extra sent-date columns.
        item.SubItems.Clear()

        Dim selectionState As Boolean = True
        Dim exportContent As SelectedRemarkFragmentExport = _selectedRemarkExportContentPerRemark(_selectedRemark.Id)
        If exportContent.SelectableRecipients.ContainsKey(recipient.ID) Then
            selectionState = exportContent.SelectableRecipients(recipient.ID).IsSelected
        End If
        ' Checked is written only on a real change. Writing it raises ItemChecked, whose handler
        ' stores the state back into the mapping and updates the remark row.
        If selectionState <> item.Checked Then
            item.Checked = selectionState
        End If

        ' The handlers for Preview, Details and checking read the recipient back from Tag by its
        ' type. Name holds the ID so the item can be found by key.
        item.Tag = recipient
        item.Name = recipient.ID.ToString
        ' An e-mail address shows its address, groups and Teams channels their name.
        If TypeOf recipient Is EmailAddress Then
            item.Text = DirectCast(recipient, EmailAddress).Value
        Else
            ' CObj makes this call late-bound, so Name is resolved at run time on the recipient's
            ' actual type.
            item.Text = CObj(recipient).Name
        End If

        Dim lastSendDate As String = "-"
        ' This is the first already-exported fragment whose ContentId and ContentType match the
        ' content chosen for this remark. If none matches, the result is Nothing.
        Dim selectedFragment As ExportedRemarkFragment = GetExportedFragments(_selectedRemark).Values.FirstOrDefault(Function(fragment) fragment.ContentId = exportContent.ContentId AndAlso
                                                                                                                   fragment.ContentType = exportContent.SelectedRemarkExportContent)
        Dim members As List(Of Guid) = GetRecipientMembers(recipient)
        Dim isGroup As Boolean = TypeOf recipient Is EmailAddressGroup OrElse TypeOf recipient Is MicrosoftTeamsGroup
        If selectedFragment IsNot Nothing AndAlso selectedFragment.Recipients IsNot Nothing Then
            ' These are the last send dates of the members that the fragment reached. Example: a
            ' group of 4 members, 3 of them listed in the fragment, gives 3 dates.
            Dim sent = members.Where(Function(id) selectedFragment.Recipients.ContainsKey(id)).Select(Function(id) selectedFragment.Recipients(id).LastSendDate).ToList
            If Not isGroup Then
                ' A single recipient has one member, so at most one date is found.
                If sent.Any Then lastSendDate = sent.First.ToLiteralDateTime
            Else
                lastSendDate = String.Format("[{0}/{1}]", sent.Count, members.Count)
                ' Example: 4 of 4 members reached gives "[4/4]" followed by the latest date. The
                ' sent.Any test matters for a group with no members: 0 equals 0, and Max of an
                ' empty list would throw.
                If sent.Count = members.Count AndAlso sent.Any Then
                    lastSendDate &= String.Format(" {0}", sent.Max.ToLiteralDateTime)
                End If
            End If
        ElseIf isGroup Then
            ' A group for which no matching fragment exists shows "[0/n]", where n is its member
            ' count.
            lastSendDate = String.Format("[0/{0}]", members.Count)
        End If
        ' The status text goes into the single sub-item added after the clear.
        item.SubItems.Add(New ListViewItem.ListViewSubItem(item, lastSendDate))
    End Sub

    ''' <summary>
    ''' The IDs that receive a fragment: the members of a group, else the recipient itself.
    ''' </summary>
    Private Shared Function GetRecipientMembers(recipient As IObjectIdentity) As List(Of Guid)
        If TypeOf recipient Is EmailAddressGroup Then
            ' A group's members are the keys of its address dictionary, so a group with no
            ' addresses yields an empty list.
            Return DirectCast(recipient, EmailAddressGroup).Addresses.Keys.ToList
        ElseIf TypeOf recipient Is MicrosoftTeamsGroup Then
            Return DirectCast(recipient, MicrosoftTeamsGroup).TeamsChannels.Keys.ToList
        End If

        ' Any other recipient, such as an address or a channel, stands for itself.
        Return New List(Of Guid) From {recipient.ID}
    End Function

    ''' <summary>
    ''' The fragments already sent for a remark, as loaded when the dialog opened.
    ''' </summary>
    Private Function GetExportedFragments(remark As Remark) As ExportedRemarkFragmentCollection
        Dim fragmentsOfGroup As ExportedExternalFragmentsRemarkGroup = Nothing
        ' Every failed lookup falls through to an empty collection: data not loaded yet, group
        ' absent, no remarks, or remark absent. Callers can therefore always enumerate Values.
        If _exportedExternalFragmentsDataPerRemarkGroup IsNot Nothing AndAlso
           _exportedExternalFragmentsDataPerRemarkGroup.TryGetValue(remark.RemarkGroup.ID, fragmentsOfGroup) AndAlso
           fragmentsOfGroup.Remarks IsNot Nothing AndAlso fragmentsOfGroup.Remarks.ContainsKey(remark.Id) Then
            Return fragmentsOfGroup.Remarks(remark.Id)
        End If

        ' A new collection is returned each time, not a shared one.
        Return New ExportedRemarkFragmentCollection
    End Function
#End Region

#Region "RemarkRows"
    ''' <summary>
    ''' The remark's e-mail and Teams recipients, each selected when any of its members passes
    ''' the preselection rule.
    ''' </summary>
    Private Function GetSelectableRecipients(remark As Remark, preselect As Func(Of Guid, Boolean)) As Dictionary(Of Guid, SelectableExternalRecipient)
        Dim result As New Dictionary(Of Guid, SelectableExternalRecipient)
        For Each recipient In remark.EmailRecipients.Values
            ' The indexer is used instead of Add, so a repeated ID overwrites instead of throwing.
            ' Teams entries are written last and win. Any on an empty member list is False, so an
            ' empty group is never preselected.
            result(recipient.ID) = New SelectableExternalRecipient With {.Recipient = recipient, .RecipientType = ExternalRecipientType.Email, .IsSelected = GetRecipientMembers(recipient).Any(preselect)}
        Next
        For Each recipient In remark.MicrosoftTeamsRecipients.Values
            result(recipient.ID) = New SelectableExternalRecipient With {.Recipient = recipient, .RecipientType = ExternalRecipientType.MicrosoftTeams, .IsSelected = GetRecipientMembers(recipient).Any(preselect)}
        Next

        Return result
    End Function

    ''' <summary>
    ''' The member IDs of all recipients of a remark.
    ''' </summary>
    Private Function GetAllRecipientMembers(remark As Remark) As List(Of Guid)
        ' Member IDs are flattened across all e-mail and Teams recipients, and a member shared by
        ' two groups appears twice.
        Return remark.EmailRecipients.Values.Cast(Of IObjectIdentity).Concat(remark.MicrosoftTeamsRecipients.Values.Cast(Of IObjectIdentity)).SelectMany(Function(r) GetRecipientMembers(r)).ToList
    End Function

    ''' <summary>
    ''' Preselects everyone while no Message fragment exists, else the members a Message fragment
    ''' lacks.
    ''' </summary>
    Private Function ShouldPreselectForFragmentMessage(fragments As ExportedRemarkFragmentCollection, memberId As Guid) As Boolean
        ' Example: with only Warning fragments exported, every member is preselected for the
        ' message.
        If Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.Message) Then Return True

        ' With several Message fragments, a member absent from any one of them counts as not yet
        ' reached.
        Return fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.Message AndAlso Not f.Recipients.ContainsKey(memberId))
    End Function

    Private Function ShouldPreselectForFragmentEarlyWarning(fragments As ExportedRemarkFragmentCollection, warningId As Guid, memberId As Guid) As Boolean
        ' A member is preselected unless a fragment for this exact warning already lists them,
        ' whatever other content they have received.
        Return Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.Warning AndAlso f.ContentId = warningId AndAlso f.Recipients.ContainsKey(memberId))
    End Function

    ''' <summary>
    ''' Preselects members who received a warning, the message or another status update, and not
    ''' this one yet.
    ''' </summary>
    Private Function ShouldPreselectForFragmentStatusUpdate(fragments As ExportedRemarkFragmentCollection, statusUpdateId As Guid, memberId As Guid) As Boolean
        ' Example: a member who received only the Message is preselected for update U1. A member
        ' who already has U1, or who has no fragment at all, is not.
        Return fragments.Values.Any(Function(f) (f.ContentType = RemarkExportContent.Warning OrElse f.ContentType = RemarkExportContent.Message OrElse
                                                 (f.ContentType = RemarkExportContent.StatusUpdate AndAlso f.ContentId <> statusUpdateId)) AndAlso f.Recipients.ContainsKey(memberId)) AndAlso
               Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.StatusUpdate AndAlso f.ContentId = statusUpdateId AndAlso f.Recipients.ContainsKey(memberId))
    End Function

    ''' <summary>
    ''' Preselects members who received any earlier fragment and no resolve message yet.
    ''' </summary>
    Private Function ShouldPreselectForFragmentResolveMessage(fragments As ExportedRemarkFragmentCollection, memberId As Guid) As Boolean
        ' Example: a member who received a warning and no resolve message is preselected. A member
        ' never notified before is left out.
        Return fragments.Values.Any(Function(f) (f.ContentType = RemarkExportContent.Warning OrElse f.ContentType = RemarkExportContent.Message OrElse
                                                 f.ContentType = RemarkExportContent.StatusUpdate) AndAlso f.Recipients.ContainsKey(memberId)) AndAlso
               Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.ResolveMessage AndAlso f.Recipients.ContainsKey(memberId))
    End Function

    ''' <summary>
    ''' Picks the default content from the current time, as the e-mail dialog does: an active
    ''' remark whose message has not reached every recipient gets the message; a remark that has
    ''' not started gets its latest due warning; an active remark its latest due status update; a
    ''' remark between CurrentEndTime and TotalEndTime its resolve message. The row is checked
    ''' only if at least one recipient ends up preselected.
    ''' </summary>
    Private Function CreateRemarkRow(remark As Remark, group As ListViewGroup) As ListViewItem
        Dim remarkItem As New ListViewItem
        ' Now is read once, so every time test below uses the same instant.
        Dim now As Date = Date.Now
        Dim fragments As ExportedRemarkFragmentCollection = GetExportedFragments(remark)
        Dim members As List(Of Guid) = GetAllRecipientMembers(remark)
        Dim exportContent As RemarkExportContent = RemarkExportContent.None
        Dim exportContentValue As String = Nothing
        Dim exportContentId As Guid = Guid.Empty
        Dim selectableRecipients As New Dictionary(Of Guid, SelectableExternalRecipient)

        ' The branches are tried in order and only one runs. An active remark reaches the
        ' status-update branch only when Message fragments exist and each of them covers every
        ' member. If this branch is taken but nobody is preselected, no other content is tried.
        If remark.StartTime <= now AndAlso remark.CurrentEndTime >= now AndAlso
           (Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.Message) OrElse
            fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.Message AndAlso members.Any(Function(m) Not f.Recipients.ContainsKey(m)))) Then
            selectableRecipients = GetSelectableRecipients(remark, Function(m) ShouldPreselectForFragmentMessage(fragments, m))
            If selectableRecipients.Values.Any(Function(r) r.IsSelected) Then
                exportContent = RemarkExportContent.Message
                ' Defaults are computed with a Nothing culture.
                exportContentValue = TextConverter.XmlToPlainText(remark.Message.GetLocalization(Nothing), True)
            End If

        ElseIf now < remark.StartTime AndAlso remark.Warnings.Any() Then
            Dim warningStartTimes As New Dictionary(Of Guid, Date)
            For Each currentWarning In remark.Warnings.Values
                If currentWarning.Time.Type = WarningTime.TimeType.Date Then
                    warningStartTimes.Add(currentWarning.ID, CType(currentWarning.Time, WarningTimeDate).Value)
                Else
                    ' Offset warnings get their absolute time exactly as in EditWarningRow.
                    warningStartTimes.Add(currentWarning.ID, remark.StartTime.Subtract(New TimeSpan(0, CType(currentWarning.Time, WarningTimeOffset).Value, 0)))
                End If
            Next
            ' This picks the latest warning already due. Example: warnings at 08:00 and 09:00 with
            ' now at 08:30 pick 08:00. If none is due, FirstOrDefault returns an empty pair whose
            ' Key is Guid.Empty.
            Dim latestWarning = warningStartTimes.OrderByDescending(Function(w) w.Value).FirstOrDefault(Function(w) now >= w.Value)

            ' The warning is skipped once a single fragment for it covers all members. With no
            ' members, All is True, so any fragment for it counts as complete.
            If latestWarning.Key <> Guid.Empty AndAlso
               Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.Warning AndAlso f.ContentId = latestWarning.Key AndAlso members.All(Function(m) f.Recipients.ContainsKey(m))) Then
                selectableRecipients = GetSelectableRecipients(remark, Function(m) ShouldPreselectForFragmentEarlyWarning(fragments, latestWarning.Key, m))
                If selectableRecipients.Values.Any(Function(r) r.IsSelected) Then
                    exportContent = RemarkExportContent.Warning
                    exportContentValue = TextConverter.XmlToPlainText(remark.Warnings(latestWarning.Key).Message.GetLocalization(Nothing), True)
                    ' ContentId records which warning the default refers to, and IsValidUserInput
                    ' later requires it to be non-empty.
                    exportContentId = latestWarning.Key
                End If
            End If

        ElseIf remark.StartTime <= now AndAlso remark.CurrentEndTime >= now AndAlso remark.StatusUpdates.Any() Then
            Dim statusUpdateStartTimes As New Dictionary(Of Guid, Date)
            For Each currentStatusUpdate In remark.StatusUpdates.Values
                If currentStatusUpdate.Time.Type = StatusUpdateTime.TimeType.Date Then
                    statusUpdateStartTimes.Add(currentStatusUpdate.ID, CType(currentStatusUpdate.Time, StatusUpdateTimeDate).Value)
                Else
                    ' Offset status updates are placed after StartTime exactly as in
                    ' EditStatusUpdateRow.
                    statusUpdateStartTimes.Add(currentStatusUpdate.ID, remark.StartTime.AddMinutes(CType(currentStatusUpdate.Time, StatusUpdateTimeOffset).Value))
                End If
            Next
            ' Example: updates at 10:15 and 10:45 with now at 10:30 pick 10:15.
            Dim latestStatusUpdate = statusUpdateStartTimes.OrderByDescending(Function(s) s.Value).FirstOrDefault(Function(s) now >= s.Value)

            If latestStatusUpdate.Key <> Guid.Empty AndAlso
               Not fragments.Values.Any(Function(f) f.ContentType = RemarkExportContent.StatusUpdate AndAlso f.ContentId = latestStatusUpdate.Key AndAlso members.All(Function(m) f.Recipients.ContainsKey(m))) Then
                selectableRecipients = GetSelectableRecipients(remark, Function(m) ShouldPreselectForFragmentStatusUpdate(fragments, latestStatusUpdate.Key, m))
                If selectableRecipients.Values.Any(Function(r) r.IsSelected) Then
                    exportContent = RemarkExportContent.StatusUpdate
                    exportContentValue = TextConverter.XmlToPlainText(remark.StatusUpdates(latestStatusUpdate.Key).Message.GetLocalization(Nothing), True)
                    exportContentId = latestStatusUpdate.Key
                End If
            End If

        ElseIf remark.CurrentEndTime <= now AndAlso remark.ResolveMessage IsNot Nothing AndAlso remark.TotalEndTime >= now Then
            ' This runs after CurrentEndTime and up to TotalEndTime, when a resolve message
            ' exists.
            selectableRecipients = GetSelectableRecipients(remark, Function(m) ShouldPreselectForFragmentResolveMessage(fragments, m))
            If selectableRecipients.Values.Any(Function(r) r.IsSelected) Then
                exportContent = RemarkExportContent.ResolveMessage
                ' A resolve message without content gives empty text instead of failing.
                exportContentValue = If(remark.ResolveMessage.Content IsNot Nothing, TextConverter.XmlToPlainText(remark.ResolveMessage.Content.GetLocalization(Nothing), True), String.Empty)
            End If
        End If

        remarkItem.Group = group
        ' The checkbox reflects only the computed default, even when a stored entry below supplies
        ' other content.
        remarkItem.Checked = exportContent <> RemarkExportContent.None

        ' A stored choice for this remark takes precedence over the default computed above.
        If _selectedRemarkExportContentPerRemark.ContainsKey(remark.Id) Then
            With _selectedRemarkExportContentPerRemark(remark.Id)
                UpdateRemarkRow(remarkItem, remark, .SelectedText, .SelectedRemarkExportContent, .ContentId, .SelectableRecipients)
            End With
        ElseIf exportContent <> RemarkExportContent.None Then
            UpdateRemarkRow(remarkItem, remark, exportContentValue, exportContent, exportContentId, selectableRecipients)
        Else
            ' With no default and no stored choice, no text and no recipient dictionary are
            ' passed.
            UpdateRemarkRow(remarkItem, remark, Nothing, RemarkExportContent.None)
        End If

        Return remarkItem
    End Function
#End Region

End Class
