' Keeps the main window's pending-publication notices, update notices and remark-template tree in
' step with saved data. Change notifications can arrive on any thread and are moved to the UI
' thread through Invoke or BeginInvoke before they touch controls. OnDataChange restarts
' tmrRefreshTrigger; its tick refreshes remark groups on a background task, reloads the cached
' pending lists, and then hands control back to RemarkGroupRefreshCompleted on the UI thread to
' rebuild the notices. The two cached pending lists are shared between that task and UI-thread
' code, so they are read and written under the shared sync objects. Update checks go through
' UpdateServiceChannel, with separate callback pairs for manual and automatic checks.
Imports System.Collections.ObjectModel
Imports System.Threading.Tasks
Imports System.Windows.Documents
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Services.UpdateService
Imports PRIRADEX.aws.Admin.Core.Services.UpdateService.Exceptions
Imports PRIRADEX.aws.Admin.UI.My.Resources
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.Utils.UI.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Fields"

    ''' <summary>
    ''' Relative URI token set as the NavigateUri of the link in the automatic update notice.
    ''' </summary>
    Private Const LINKTOKEN_UPDATE As String = "#Updates"

    ''' <summary>
    ''' Prefix for notice links to a mobile remark group; the Guid of the group's tree node is
    ''' appended, giving "#MobileRemarkGroup_" followed by that Guid string.
    ''' </summary>
    Private Const LINKTOKEN_MOBILE_REMARKGROUP As String = "#MobileRemarkGroup_"

    'node that holds the remark templates

    Private _isShown As Boolean

    'collection containing mapping between remarkGroupID and Nodes
    Private ReadOnly _remarkGroupToNodesMapping As Dictionary(Of Guid, NodeMapping)

    ''' <summary>
    ''' Last ReleaseInfo received by either the manual or the automatic handler, stored whether or
    ''' not it is newer.
    ''' </summary>
    Private _releaseInfo As Core.UpdateService.ReleaseInfo

    ''' <summary>
    ''' Cached results of GetRemarkGroupsPendingForPublication; Nothing until first loaded, and
    ''' replaced by the refresh task after any group was refreshed.
    ''' </summary>
    Private _pendingPublications As IEnumerable(Of RemarkGroup)
    Private _pendingMobilePublications As IEnumerable(Of MobileRemarkGroup)

    ''' <summary>
    ''' Shared locks, so every frmMain instance uses the same lock for the pending lists.
    ''' </summary>
    Private Shared ReadOnly PendingPublicationsSyncObject As Object
    Private Shared ReadOnly PendingMobilePublicationsSyncObject As Object

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Runs synchronously on the calling thread: loads the mobile cache on first use, drops the old
    ''' notice and adds a new one listing each pending group as a link. Every pending group needs an
    ''' entry in _remarkGroupToNodesMapping, because the lookups call First and throw if none
    ''' matches.
    ''' </summary>
    Private Sub RefreshMobilePendingPublicationsAsync()
        SyncLock PendingMobilePublicationsSyncObject
            If _pendingMobilePublications Is Nothing Then
                _pendingMobilePublications = MobileRemarkGroups.GetRemarkGroupsPendingForPublication()
            End If

            ' The previous notice of this type is dropped before rebuilding, so a refreshed list
            ' replaces it instead of stacking a second notice.
            InformationMessages.Remove(InformationMessages.Where(Function(i) i.Type = InformationMessage.MessageType.PendingMobilePublication).FirstOrDefault)

            ' With an empty list the old notice is removed and nothing is added back.
            If _pendingMobilePublications.Any Then
                Dim message = New List(Of Inline)

                If _pendingMobilePublications.Count = 1 Then
                    message.Add(New Run(Resources.frmMain_Warning_PendingMobilePublicationSingular_Part1))

                    Dim hyperLink = New Hyperlink
                    ' The link target is the prefix plus the node Guid mapped to the group ID; for
                    ' example, a group whose RemarkGroupNode is G yields "#MobileRemarkGroup_" &
                    ' G.ToString.
                    hyperLink.NavigateUri = New Uri(LINKTOKEN_MOBILE_REMARKGROUP & _remarkGroupToNodesMapping.Where(Function(g) g.Key = _pendingMobilePublications.First.ID).Select(Function(g) g.Value.RemarkGroupNode).First.ToString, UriKind.Relative)
                    hyperLink.Inlines.Add(_pendingMobilePublications.First.Name)
                    message.Add(hyperLink)

                    message.Add(New Run(Resources.frmMain_Warning_PendingPublicationSingular_Part2))
                ElseIf _pendingMobilePublications.Count > 1 Then
                    message.Add(New Run(Resources.frmMain_Warning_PendingMobilePublicationPlural_Part1))

                    ' Each group adds a link followed by a ", " run, so three groups give A, ", ",
                    ' B, ", ", C, ", ".
                    For Each rg In _pendingMobilePublications
                        With rg
                            Dim hyperLink = New Hyperlink
                            hyperLink.NavigateUri = New Uri(LINKTOKEN_MOBILE_REMARKGROUP & _remarkGroupToNodesMapping.Where(Function(g) g.Key = .ID).Select(Function(g) g.Value.RemarkGroupNode).First.ToString, UriKind.Relative)
                            hyperLink.Inlines.Add(.Name)
                            message.Add(hyperLink)
                            message.Add(New Run(", "))
                        End With
                    Next

                    ' Drops the trailing ", " run left after the last group, leaving A, B, C
                    ' before the closing text.
                    message.Remove(message.Last)
                    message.Add(New Run(Resources.frmMain_Warning_PendingPublicationPlural_Part2))
                End If

                InformationMessages.Add(New InformationMessage(InformationMessage.MessageType.PendingMobilePublication, Resources.Information, message))
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Desktop groups are handled first, then mobile groups.
    ''' </summary>
    Private Sub RefreshReadingConfirmationRefreshInfo()
        'this method will iterate trough all remark groups and 
        'invoke their RefreshReadingConfirmationCount method
        'by doing this we will ensure that the pending reading confirmation 
        'refresh timespam is checked for the remark groups

        'this call will update the remark group nodes if a remark group was refreshed
        RefreshReadingConfirmationRefreshInfoForDesktopRemarkGroups()

        RefreshReadingConfirmationRefreshInfoForMobileRemarkGroups()
    End Sub

    ''' <summary>
    ''' When called off the UI thread, the method posts itself with BeginInvoke and returns, so the
    ''' caller does not wait for the notice rebuild.
    ''' </summary>
    Private Sub RemarkGroupChanged(remarkGroup As RemarkGroup)
        'called when something changed in any remarkgroup and a save was made
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of RemarkGroup)(AddressOf RemarkGroupChanged), remarkGroup)

            Return
        End If

        RefreshDesktopPendingPublicationsAsync()
    End Sub

    Private Sub MobileRemarkGroupChanged(remarkGroup As MobileRemarkGroup)
        'called when something changed in any remarkgroup and a save was made
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of MobileRemarkGroup)(AddressOf MobileRemarkGroupChanged), remarkGroup)

            Return
        End If

        RefreshMobilePendingPublicationsAsync()
    End Sub

    ''' <summary>
    ''' Only one search runs at a time; the cursor and status set here are reset by whichever manual
    ''' handler is called back.
    ''' </summary>
    Private Sub tsiCheckForUpdate_Click(sender As Object, e As EventArgs) Handles tsiCheckForUpdate.Click
        If UpdateServiceChannel.IsSearching Then
            MessageBox.Show(Resources.frmMain_Update_SearchInProgress)

            Return
        End If

        Cursor = Cursors.AppStarting
        SetStatus(Resources.frmMain_Update_Search)

        UpdateServiceChannel.AsyncCheckForUpdates(False,
                                                  AddressOf ManualUpdateAvailableHandler,
                                                  AddressOf ManualUpdateErrorHandler)
    End Sub

    ''' <summary>
    ''' Invoke blocks the calling thread until this runs, including while the dialog is open. A
    ''' release that is not newer gets a message box instead of the dialog.
    ''' </summary>
    Private Sub ManualUpdateAvailableHandler(e As UpdateAvailableEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of UpdateAvailableEventArgs)(AddressOf ManualUpdateAvailableHandler), e)
        Else
            Cursor = Cursors.Default
            SetStatus(String.Empty)

            _releaseInfo = e.ReleaseInfo
            If e.ReleaseInfo.IsNewer Then
                frmUpdateAvailable.ReleaseInfo = e.ReleaseInfo
                frmUpdateAvailable.ShowDialog(Me)
            Else
                MessageBox.Show(Me, Resources.frmMain_Update_NoUpdateAvailable, Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub ManualUpdateErrorHandler(e As UpdateErrorEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of UpdateErrorEventArgs)(AddressOf ManualUpdateErrorHandler), e)
        Else
            Cursor = Cursors.Default
            SetStatus(String.Empty)

            ' Proxy authentication failures ask for credentials and retry with the same handlers,
            ' so a second failure comes back here; cancelling the dialog ends the check quietly.
            If TypeOf e.Error Is UpdateException AndAlso
               DirectCast(e.Error, UpdateException).MessageID = UpdateException.ExMsg.ProxyAuthenticationRequired Then

                Using frmUpdateAuthentication As New frmUpdateAuthentication
                    If frmUpdateAuthentication.ShowDialog(Me) = DialogResult.OK Then
                        UpdateServiceChannel.AsyncCheckForUpdates(False,
                                                                  AddressOf ManualUpdateAvailableHandler,
                                                                  AddressOf ManualUpdateErrorHandler,
                                                                  frmUpdateAuthentication.Username,
                                                                  frmUpdateAuthentication.Password)
                    End If
                End Using
            Else
                ' Every other error is logged and shown to the user.
                Logger.Instance.Log(e.Error, "0DD1")

                ErrorDialog.ShowError(e.Error, Resources.frmMain_Update_ManualUpdateError)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the manual path, this resets only the status text and stays silent when no newer
    ''' release exists.
    ''' </summary>
    Private Sub AutoUpdateAvailableHandler(e As UpdateAvailableEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of UpdateAvailableEventArgs)(AddressOf AutoUpdateAvailableHandler), e)

            Return
        End If

        SetStatus(String.Empty)
        _releaseInfo = e.ReleaseInfo

        If e.ReleaseInfo.IsNewer Then
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of UpdateAvailableEventArgs)(AddressOf AutoUpdateAvailableHandler), e)

                Return
            End If

            ' The notice is text, a space, then a link whose target is LINKTOKEN_UPDATE.
            Dim message = New List(Of Inline)
            message.Add(New Run(Resources.frmMain_Update_AutomaticUpdateAvailable))
            message.Add(New Run(" "))
            Dim hyperLink = New Hyperlink()
            hyperLink.Inlines.Add(New Run(Resources.frmMain_Update_AutomaticUpdateAvailable_Show))
            hyperLink.NavigateUri = New Uri(LINKTOKEN_UPDATE, UriKind.Relative)
            message.Add(hyperLink)
            InformationMessages.Add(New InformationMessage(InformationMessage.MessageType.Update, Resources.Update, message))
        End If
    End Sub

    ''' <summary>
    ''' Automatic check failures are shown only in the status bar, with no dialog.
    ''' </summary>
    Private Sub AutoUpdateErrorHandler(e As UpdateErrorEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of UpdateErrorEventArgs)(AddressOf AutoUpdateErrorHandler), e)

            Return
        End If

        SetStatus(Resources.frmMain_Update_AutomaticUpdateError)
    End Sub

    ''' <summary>
    ''' Restarting the timer on each call debounces saves: a burst of changes leads to one tick, one
    ''' interval after the last change.
    ''' </summary>
    Public Sub OnDataChange()
        'a change in a remark group wad physicaly savet
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf OnDataChange))

            Return
        End If

        If tmrRefreshTrigger.Enabled Then
            tmrRefreshTrigger.Stop()
        End If

        tmrRefreshTrigger.Start()
    End Sub

    ''' <summary>
    ''' Uses Invoke rather than BeginInvoke, so a background caller returns only after the timer has
    ''' actually stopped.
    ''' </summary>
    Public Sub StopRefreshTimer()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf StopRefreshTimer))

            Return
        End If

        tmrRefreshTrigger.Stop()
    End Sub

    ''' <summary>
    ''' Syncs a folder node with its folder: removes nodes of removed children, updates the node
    ''' text, recurses into existing children and adds missing ones. It returns True only when this
    ''' node's text changed and none of its children were added or reported a change; a True from a
    ''' child counts as a child change, and the parent handles it in its own addedChilds block.
    ''' </summary>
    Private Function UpdateRemarkTemplateFolderNode(remarkTemplateFolder As RemarkTemplateFolder, remarkTemplateFolderNode As TreeNode) As Boolean
        Dim result = False

        'handle removed childs
        For Each rtf In remarkTemplateFolder.TemplateFolders.RemovedItems
            ' Removed children are searched through the whole template tree from
            ' _remarkTemplatesNode, not just under this node.
            Dim node = _remarkTemplatesNode.Nodes.FindByName(rtf.ID.ToString, True)

            If node IsNot Nothing Then
                RemoveRemarkTemplateFolderNode(rtf, node)
            End If
        Next

        If remarkTemplateFolderNode.Text <> remarkTemplateFolder.Name Then
            remarkTemplateFolderNode.Text = remarkTemplateFolder.Name

            result = True
        End If

        Dim addedChilds = False

        'add or verify childs
        For Each rtf In remarkTemplateFolder.TemplateFolders.Values
            ' Existing children are looked up only among this node's direct children.
            Dim node = remarkTemplateFolderNode.Nodes.FindByName(rtf.ID.ToString, False)

            If node IsNot Nothing Then
                'if the node is already present: verify its node information
                If UpdateRemarkTemplateFolderNode(rtf, node) Then
                    addedChilds = True
                End If
            Else
                'if the node is not already present: add and expand parent
                Dim first = _contentManager.PeekContent(remarkTemplateFolder.ID.ToString).First

                AddRemarkTemplateFolder(remarkTemplateFolderNode, rtf, first)

                remarkTemplateFolderNode.Expand()

                addedChilds = True
            End If
        Next

        If addedChilds Then
            Dim list = From node As TreeNode In remarkTemplateFolderNode.Nodes.Cast(Of Object)
                       Order By node.Text
                       Select node

            ' The selection is remembered because clearing the child nodes can change
            ' tvwNavigation.SelectedNode; it is restored afterwards.
            Dim selectedNode As TreeNode = Nothing
            If tvwNavigation.SelectedNode IsNot Nothing Then
                selectedNode = tvwNavigation.SelectedNode
            End If

            remarkTemplateFolderNode.Nodes.Clear()
            remarkTemplateFolderNode.Nodes.AddRange(list.ToArray)

            If selectedNode IsNot Nothing AndAlso tvwNavigation.SelectedNode IsNot selectedNode Then
                tvwNavigation.SelectedNode = selectedNode
            End If

            ' Returning False here means the parent does not count this node as a change.
            result = False 'NOTE: This is the most important hack on this planet
        End If

        Return result
    End Function

    ''' <summary>
    ''' Removes a folder node depth-first: the collection handler is detached first, then child
    ''' nodes found by ID key, then content registered under the node's Name, and finally the node
    ''' itself.
    ''' </summary>
    Private Sub RemoveRemarkTemplateFolderNode(remarkTemplateFolder As RemarkTemplateFolder, remarkTemplateFolderNode As TreeNode)
        'remove eventhandler that indicate changes in the collection to avoid handling
        RemoveHandler remarkTemplateFolder.TemplateFolders.Modified, AddressOf RemarkTemplateFolder_Modified

        'we must also remove our childs if any
        For Each rtf In remarkTemplateFolder.TemplateFolders.Values
            ' Children are matched by the folder ID string, the same key used as the node name.
            Dim key = rtf.ID.ToString

            If remarkTemplateFolderNode.Nodes.ContainsKey(key) Then
                Dim node = remarkTemplateFolderNode.Nodes(key)

                RemoveRemarkTemplateFolderNode(rtf, node)
            End If
        Next

        'we must remove all content objects registered under this 
        'folderNode from the content manager
        Dim contentList = _contentManager.PeekContent(remarkTemplateFolderNode.Name)

        For Each content In contentList
            _contentManager.UnregisterContent(content)
        Next

        'remove the current node from the tree
        tvwNavigation.Nodes.Remove(remarkTemplateFolderNode)
    End Sub

    ''' <summary>
    ''' Invoke makes the persistence notifier wait until the tree is updated. The sender must be a
    ''' RemarkTemplateFolderCollection, or the DirectCast throws. Removed items are handled first,
    ''' then added and modified items, each by resyncing the parent folder's node.
    ''' </summary>
    Private Sub RemarkTemplateFolder_Modified(sender As IPersistenceStatus)
        'add/remove/updated tree nodes depending on the changes
        'in the remarkTemplateFolder collection
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of IPersistenceStatus)(AddressOf RemarkTemplateFolder_Modified), sender)

            Return
        End If

        'IF WE ARE HERE: 
        'the collection has been saved but the change has not been persisted
        'so the list only contains the root created

        tvwNavigation.BeginUpdate()

        ' BeginUpdate above and EndUpdate at the end suppress repainting while many nodes change.
        Dim changedfolder = DirectCast(sender, RemarkTemplateFolderCollection)

        'these folders have been removed
        For Each rtf In changedfolder.RemovedItems
            Dim key = rtf.ID.ToString

            Dim node = _remarkTemplatesNode.Nodes.FindByName(key, True)

            If node IsNot Nothing Then
                RemoveRemarkTemplateFolderNode(rtf, node)
            End If
        Next

        For Each rtf In changedfolder.AddedItems
            Dim key = rtf.ParentFolder.ID.ToString

            ' The root folder is represented by _remarkTemplatesNode itself, so its ID maps
            ' straight to that node instead of a search.
            Dim node = If(key = RemarkTemplates.RemarkTemplatesRootId.ToString,
                          _remarkTemplatesNode,
                          _remarkTemplatesNode.Nodes.FindByName(key, True))

            If node IsNot Nothing Then
                UpdateRemarkTemplateFolderNode(rtf.ParentFolder, node)
            End If
        Next

        For Each rtf In changedfolder.ModifiedItems
            Dim key = rtf.ParentFolder.ID.ToString

            Dim node = If(key = RemarkTemplates.RemarkTemplatesRootId.ToString,
                          _remarkTemplatesNode,
                          _remarkTemplatesNode.Nodes.FindByName(key, True))

            If node IsNot Nothing Then
                UpdateRemarkTemplateFolderNode(rtf.ParentFolder, node)
            End If
        Next

        tvwNavigation.EndUpdate()

    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs)
        _isShown = True
    End Sub

    ''' <summary>
    ''' Skips the refresh while loading or while GetWindowList returns any window for this process;
    ''' the timer keeps running, so the next tick tries again.
    ''' </summary>
    Private Sub tmrRefreshTrigger_Tick(sender As Object, e As EventArgs) Handles tmrRefreshTrigger.Tick
        If IsLoading() OrElse
            WindowDetector.Instance.GetWindowList(Handle, Process.GetCurrentProcess.Id).Count > 0 Then
            Return
        End If

        'refreshing remark groups may be time consuming, so its run on background thread
        Task.Run(Sub()
                     Try
                         ' The timer is stopped before refreshing, so ticks cannot overlap; it
                         ' stays stopped until OnDataChange restarts it.
                         ShowContentLoading(Resources.Common_Message_LoadingData)
                         StopRefreshTimer()

                         'ask all remark groups to refresh their reading confirmation refresh info
                         'invoking this command will make sure all remark groups that are eligible
                         'for an update will be updated
                         Dim desktopGroupUpdated As Boolean = False
                         For Each rg In RemarkGroups
                             ' Refresh returns True for groups that were updated; only those are
                             ' passed to EditRemarkGroup.
                             If rg.Value.Refresh Then
                                 EditRemarkGroup(rg.Value)

                                 desktopGroupUpdated = True
                             End If
                         Next

                         Dim mobileGroupUpdated As Boolean = False
                         For Each rg In MobileRemarkGroups
                             If rg.Value.Refresh Then
                                 EditMobileRemarkGroup(rg.Value)

                                 mobileGroupUpdated = True
                             End If
                         Next

                         'reload cached list of pending publications if any remark group was refreshed
                         If desktopGroupUpdated Then
                             ' Caches are replaced under the same locks that the
                             ' pending-publication refresh methods use on the UI thread.
                             SyncLock PendingPublicationsSyncObject
                                 _pendingPublications = RemarkGroups.GetRemarkGroupsPendingForPublication
                             End SyncLock
                         End If

                         If mobileGroupUpdated Then
                             SyncLock PendingMobilePublicationsSyncObject
                                 _pendingMobilePublications = MobileRemarkGroups.GetRemarkGroupsPendingForPublication()
                             End SyncLock
                         End If

                         ' Results go back to the UI thread with BeginInvoke; on an exception both
                         ' flags are False and the exception is passed along.
                         Me.BeginInvoke(New Action(Of Boolean, Boolean, Exception)(AddressOf RemarkGroupRefreshCompleted), desktopGroupUpdated, mobileGroupUpdated, Nothing)
                     Catch ex As Exception
                         Me.BeginInvoke(New Action(Of Boolean, Boolean, Exception)(AddressOf RemarkGroupRefreshCompleted), False, False, ex)
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread: clears the loading indicator, then either reports the error or
    ''' rebuilds the notices from the caches the task just reloaded. On error it returns early and
    ''' refreshes neither the notices nor the current content.
    ''' </summary>
    Private Sub RemarkGroupRefreshCompleted(refreshDesktopPendingPublicationInformation As Boolean, refreshMobilePendingPublicationInformation As Boolean, ex As Exception)
        ShowContentLoading(Nothing)

        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "CBF5")

            ErrorDialog.ShowError(ex)
            'check if any unsaved data was lost
            Call ExceptionHandler.CheckExceptionSeverity(ex, False)

            Return
        End If

        ' Each notice is rebuilt only if its kind of group was updated.
        If refreshDesktopPendingPublicationInformation Then
            RefreshDesktopPendingPublicationsAsync()
        End If

        If refreshMobilePendingPublicationInformation Then
            RefreshMobilePendingPublicationsAsync()
        End If

        'explicit refresh (beause currentContent isn't the active control here)
        _contentManager?.CurrentContent?.RefreshContent()
    End Sub

#End Region

#Region "Private Classes"

    ''' <summary>
    ''' Links a remark group ID to the Guids of its tree nodes; RemarkGroupNode is the value placed
    ''' in mobile notice links.
    ''' </summary>
    Private Structure NodeMapping

        Public Property RemarkGroupId As Guid
        Public Property RemarkGroupNode As Guid
        Public Property RemarksNode As Guid

    End Structure

#End Region

End Class
