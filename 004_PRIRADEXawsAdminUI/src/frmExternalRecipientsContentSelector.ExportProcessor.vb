Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data

Partial Public Class frmExternalRecipientsContentSelector
    Inherits Form

#Region "Export Processor"

    ''' <summary>
    ''' Checks that the remark groups being exported have not changed in the database since they
    ''' were loaded, then builds one export entry per selected remark with its deduplicated e-mail
    ''' and Teams recipients, and appends the entries to exportedContent. Every outcome reaches
    ''' SendAsyncCompleted through BeginInvoke on the form's thread: (True, Nothing, Nothing) for a
    ''' detected change, (False, content, Nothing) for success, and (True, Nothing, ex) for an
    ''' exception.
    ''' </summary>
    Private Sub SendExportProcessor(remarkIdsPerRemarkGroup As Dictionary(Of Guid, HashSet(Of Guid)), exportedContent As List(Of frmExternalRecipientsProcessor.ExportContent))
        Try
            ' The Finally block stops this transaction on every path out of the Try, including the
            ' early Return after a detected change and any exception.
            DataSource.Current.StartExternalRecipientSubmissionTransaction()

            ' Get the last export time from the database for the exported remark groups (the exported remarks may have been changed by another user in the meantime)
            Dim lastUpdatedPerRemarkGroup As Dictionary(Of Guid, String) = ExportedRemarkFragments.GetLastUpdatePerRemarkGroup(_exportedExternalFragmentsDataPerRemarkGroup.Keys)

            ' Check whether the export of any of the remark groups should be aborted since it was changed somewhere else in the database
            Dim exportModificationDetected As Boolean = False
            ' Only groups that the database reports are checked. The loop stops at the first group
            ' that is either unknown locally or carries a different LastChange value.
            For Each exportItem As KeyValuePair(Of Guid, String) In lastUpdatedPerRemarkGroup
                ' The export information for this remark group is not known here
                If Not _exportedExternalFragmentsDataPerRemarkGroup.ContainsKey(exportItem.Key) Then
                    exportModificationDetected = True
                    Exit For
                End If

                ' Compare the internal LastChange values of that remark group
                If Not Object.Equals(_exportedExternalFragmentsDataPerRemarkGroup(exportItem.Key).LastChange, exportItem.Value) Then
                    ' Object.Equals treats two Nothing values as equal, so a group with no stored
                    ' LastChange on either side does not count as changed.
                    exportModificationDetected = True
                    Exit For
                End If
            Next
            If exportModificationDetected Then
                ' The error flag is True while both the content and the exception are Nothing, so
                ' the completion handler can tell a concurrent change apart from a failure.
                ' Nothing is added to exportedContent on this path.
                Me.BeginInvoke(New Action(Of Boolean, List(Of frmExternalRecipientsProcessor.ExportContent), Exception)(AddressOf SendAsyncCompleted), True, Nothing, Nothing)
                Return
            End If

            For Each remarkGroup As KeyValuePair(Of Guid, HashSet(Of Guid)) In remarkIdsPerRemarkGroup
                For Each remarkId As Guid In remarkGroup.Value
                    ' These indexers throw KeyNotFoundException if remarkId is missing from the
                    ' selection. The Catch block then reports it as an error.
                    Dim selectedExportContent = _selectedRemarkExportContentPerRemark(remarkId)
                    ' Both dictionaries are keyed by recipient ID, so a recipient picked directly
                    ' and also reached through a group is added only once.
                    Dim emailRecipients As New Dictionary(Of Guid, EmailAddress)
                    Dim teamsRecipients As New Dictionary(Of Guid, MicrosoftTeamsChannel)

                    ' Only selected recipients count. A recipient of any type other than the four
                    ' handled below is skipped without notice.
                    For Each selectableRecipient As KeyValuePair(Of Guid, SelectableExternalRecipient) In selectedExportContent.SelectableRecipients
                        If selectableRecipient.Value.IsSelected Then
                            Dim recipient As IObjectIdentity = selectableRecipient.Value.Recipient
                            If TypeOf recipient Is EmailAddress Then
                                Dim address As EmailAddress = DirectCast(recipient, EmailAddress)
                                If Not emailRecipients.ContainsKey(address.ID) Then
                                    emailRecipients.Add(address.ID, address)
                                End If
                            ElseIf TypeOf recipient Is EmailAddressGroup Then
                                Dim addressGroup As EmailAddressGroup = DirectCast(recipient, EmailAddressGroup)

                                ' Only the addresses of the group which have not yet received this content
                                Dim groupAddresses As IEnumerable(Of KeyValuePair(Of Guid, EmailAddress)) = addressGroup.Addresses.Where(Function(currentAddress) _exportedExternalFragmentsDataPerRemarkGroup(remarkGroup.Key).Remarks(remarkId).Any(Function(currentExportedFragment) currentExportedFragment.Value.ContentType = selectedExportContent.SelectedRemarkExportContent AndAlso currentExportedFragment.Value.ContentId = selectedExportContent.ContentId AndAlso Not currentExportedFragment.Value.Recipients.ContainsKey(currentAddress.Key)))
                                ' The filter keeps an address when at least one exported fragment
                                ' with the same content type and content ID does not yet list it.
                                ' For example, if a group holds A and B and the fragment went only
                                ' to A, then only B is added. If both already received it, or no
                                ' matching fragment exists, the filter is empty and the whole
                                ' group is used again.
                                If Not groupAddresses.Any() Then
                                    groupAddresses = addressGroup.Addresses
                                End If

                                ' Where is lazy, so the filter runs again here. It gives the same
                                ' set that Any saw, because nothing changes in between.
                                For Each groupAddress As KeyValuePair(Of Guid, EmailAddress) In groupAddresses
                                    If Not emailRecipients.ContainsKey(groupAddress.Value.ID) Then
                                        emailRecipients.Add(groupAddress.Value.ID, groupAddress.Value)
                                    End If
                                Next
                            ElseIf TypeOf recipient Is MicrosoftTeamsChannel Then
                                Dim channel As MicrosoftTeamsChannel = DirectCast(recipient, MicrosoftTeamsChannel)
                                If Not teamsRecipients.ContainsKey(channel.ID) Then
                                    teamsRecipients.Add(channel.ID, channel)
                                End If
                            ElseIf TypeOf recipient Is MicrosoftTeamsGroup Then
                                Dim teamsGroup As MicrosoftTeamsGroup = DirectCast(recipient, MicrosoftTeamsGroup)

                                ' Only the channels of the group which have not yet received this content
                                Dim groupChannels As IEnumerable(Of KeyValuePair(Of Guid, MicrosoftTeamsChannel)) = teamsGroup.TeamsChannels.Where(Function(currentChannel) _exportedExternalFragmentsDataPerRemarkGroup(remarkGroup.Key).Remarks(remarkId).Any(Function(currentExportedFragment) currentExportedFragment.Value.ContentType = selectedExportContent.SelectedRemarkExportContent AndAlso currentExportedFragment.Value.ContentId = selectedExportContent.ContentId AndAlso Not currentExportedFragment.Value.Recipients.ContainsKey(currentChannel.Key)))
                                ' This uses the same rule as for e-mail groups: channels that
                                ' already received this content are left out. The whole group is
                                ' used only when none would remain.
                                If Not groupChannels.Any() Then
                                    groupChannels = teamsGroup.TeamsChannels
                                End If

                                For Each groupChannel As KeyValuePair(Of Guid, MicrosoftTeamsChannel) In groupChannels
                                    If Not teamsRecipients.ContainsKey(groupChannel.Value.ID) Then
                                        teamsRecipients.Add(groupChannel.Value.ID, groupChannel.Value)
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' One entry is added per remark even when both recipient dictionaries are
                    ' empty, for example when nothing is selected.
                    exportedContent.Add(New frmExternalRecipientsProcessor.ExportContent With {
                        .ContentId = selectedExportContent.ContentId,
                        .ContentType = selectedExportContent.SelectedRemarkExportContent,
                        .EmailRecipients = emailRecipients,
                        .TeamsRecipients = teamsRecipients,
                        .Remark = _remarks(remarkId)
                    })
                Next
            Next

            ' Show recipient notifier
            Me.ShowRecipientNotifier(exportedContent)

            ' Success passes the error flag as False along with the filled list.
            Me.BeginInvoke(New Action(Of Boolean, List(Of frmExternalRecipientsProcessor.ExportContent), Exception)(AddressOf SendAsyncCompleted), False, exportedContent, Nothing)
            Return
        Catch ex As Exception
            ' Any exception, including one from the change check or from the notifier, is handed
            ' to SendAsyncCompleted instead of propagating.
            Me.BeginInvoke(New Action(Of Boolean, List(Of frmExternalRecipientsProcessor.ExportContent), Exception)(AddressOf SendAsyncCompleted), True, Nothing, ex)
            Return
        Finally
            ' This call runs after the BeginInvoke call is posted, so the transaction may still be
            ' open when SendAsyncCompleted begins on the form's thread.
            DataSource.Current.StopExternalRecipientSubmissionTransaction()
        End Try
    End Sub

#End Region

End Class
