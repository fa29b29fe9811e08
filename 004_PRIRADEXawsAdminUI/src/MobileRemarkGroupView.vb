' Shows one mobile remark group: its publication endpoints in a grid, its dates, description and
' licence, plus options to edit, delete, copy its ID and publish it. Load builds the controls,
' restores the grid columns and registers the options. Each Showing or Refreshing runs a health
' check on a background task and then marshals back to the UI thread to fill the view, so
' RefreshData only runs after a successful check. The same completion step consumes a pending
' command-line publish request for this group. Grid column layout is saved to user settings before
' every reload and on close.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' Displays only the group passed to the constructor, and every option, refresh and drop test works
''' on that same reference.
''' </summary>
Friend Class MobileRemarkGroupView
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' Set once in the constructor and read by the title, grid, labels, options, clipboard copy and
    ''' the command-line ID match.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup

#Region "Options"

    ''' <summary>
    ''' Keys under which options are registered with OptionsManager; RegisterOptions registers Help
    ''' only when tutorials are enabled.
    ''' </summary>
    Private Enum OptionKeys
        RemarkGroupEdit
        RemarkGroupDelete
        RemarkGroupCopyId
        RemarkPublish
        Help
    End Enum

    Public Event ItemChanged(ByVal item As Object) Implements IChangeableOptions.ItemChanged

#End Region

#Region "Constructors"

    Public Sub New(ByVal remarkGroup As MobileRemarkGroup)
        ' remarkGroup.Name is read while the base call's arguments are built, so passing Nothing
        ' throws before the field is assigned.
        MyBase.New(String.Format(My.Resources.RemarkGroupView_FormTitle, remarkGroup.Name), My.Resources.MobileRemarkGroupBig)

        _remarkGroup = remarkGroup

    End Sub

#End Region

#Region "Content"

    ''' <summary>
    ''' ContentRefreshing also calls this, so every refresh repeats the health check before the data
    ''' is redrawn.
    ''' </summary>
    Private Sub ContentShowing() Handles MyBase.Showing
        LoadDataAsync()
    End Sub

    ''' <summary>
    ''' LoadingMessage doubles as a busy flag: while it is set, a second Showing or Refreshing
    ''' returns at once instead of starting another check. If the window handle does not exist when
    ''' the check ends, the flag is cleared on the task thread, so later loads are not blocked.
    ''' </summary>
    Private Sub LoadDataAsync()

        If LoadingMessage IsNot Nothing Then Return
        LoadingMessage = My.Resources.Common_Message_Loading

        Task.Run(Sub()
                     Try
                         System.Threading.Thread.Sleep(100)
                         DataSource.Current.CheckHealth()
                         If IsHandleCreated Then
                             ' BeginInvoke takes a ParamArray, so passing Nothing bare would be
                             ' read as a null argument array; wrapping it gives the callback one
                             ' Nothing argument, which means success.
                             BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), New Object() {Nothing})
                         Else
                             LoadingMessage = Nothing
                         End If
                     Catch ex As Exception
                         If IsHandleCreated Then
                             BeginInvoke(New Action(Of Exception)(AddressOf LoadDataAsyncCompleted), ex)
                         Else
                             LoadingMessage = Nothing
                         End If
                     End Try
                     Return
                 End Sub)

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and clears the busy flag first, so a new load can start even while an
    ''' error dialog is open. A command-line publish request runs only when its RemarkGroupId
    ''' matches this group and it is not yet Processed. Example: started with a publish action for
    ''' group X, opening group Y ignores it, opening X publishes once, and later refreshes of X find
    ''' ActionParameter set to Nothing.
    ''' </summary>
    Private Overloads Sub LoadDataAsyncCompleted(Optional ByVal ex As Exception = Nothing)
        LoadingMessage = Nothing

        If ex IsNot Nothing Then
            Logger.Instance.Log(ex, "D562")
            ErrorDialog.ShowError(ex)
            ExceptionHandler.CheckExceptionSeverity(ex, False)
        Else
            RefreshData()

            Dim actionParameter As CommandLineActionParameter = CommandLineInterface.Instance.ActionParameter
            If actionParameter IsNot Nothing Then

                If actionParameter.RemarkGroupId.Equals(_remarkGroup.ID) AndAlso Not actionParameter.Processed Then
                    Select Case actionParameter.ActionType
                        Case CommandLineActionParameterType.Publish
                            ' Marked before publishing because PublishRemarks ends with a refresh
                            ' that leads back here; the flag stops that pass from publishing
                            ' again.
                            actionParameter.Processed = True
                            PublishRemarks()
                            CommandLineInterface.Instance.ActionParameter = Nothing
                    End Select
                End If
            End If
        End If
    End Sub

    Private Sub ContentRefreshing() Handles MyBase.Refreshing
        ' Captures the current column layout before the reload so the user's column changes
        ' survive it.
        SaveGridColumnSettings()
        ContentShowing()
    End Sub

    Private Sub ContentClosing() Handles MyBase.Closing
        SaveGridColumnSettings()
    End Sub

    ''' <summary>
    ''' Restores saved columns in ascending Order; Load calls this after InitializeComponent, once
    ''' the grid exists.
    ''' </summary>
    Private Sub SetupUI()

        dgvPublicationLocations.RestoreColumnSettings(My.Settings.MobileRemarkGroupPublicationLocationColumnSettings.OrderBy(Function(c) c.Order))

    End Sub

    Private Sub RefreshData()

        ' May be called from any thread; it reposts itself to the UI thread before touching
        ' controls.
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf RefreshData))
        Else
            SetTitle(String.Format(My.Resources.RemarkGroupView_FormTitle, _remarkGroup.Name))

            ' Rows are rebuilt from scratch, keyed by endpoint ID, and the saved sort is reapplied
            ' only when at least one row was added.
            dgvPublicationLocations.ClearRows()
            If _remarkGroup.Endpoints.Count > 0 Then

                For Each endpoint In _remarkGroup.Endpoints.Values
                    dgvPublicationLocations.AddRow(endpoint.ID, CreatePublicationLocationRow(endpoint))
                Next
                dgvPublicationLocations.RestoreGridSort()
            End If

            ' Shows the licence for the mobile clients product, which is the same for every group.
            lblRemarkGroupLicence.Text = Licence.GetLicence(Licence.ProductType.MobileClients).LicenceType
            lblPublicClientAccessLocation.Text = _remarkGroup.PublicClientAccessLocation.ToString()
            ' Each missing date, and an empty or Nothing description, shows the shared
            ' not-available text instead.
            lblCreationDate.Text = If(_remarkGroup.CreationDate.HasValue, _
                                      _remarkGroup.CreationDate.Value.ToLiteralDateTime(True, "d"), _
                                      My.Resources.Common_NotAvailable)
            lblModificationDate.Text = If(_remarkGroup.ModificationDate.HasValue, _
                                          _remarkGroup.ModificationDate.Value.ToLiteralDateTime(True, "d"), _
                                          My.Resources.Common_NotAvailable)
            lblPublishingDate.Text = If(_remarkGroup.LastPublishingDate.HasValue, _
                                        _remarkGroup.LastPublishingDate.Value.ToLiteralDateTime(True, "d"), _
                                        My.Resources.Common_NotAvailable)
            lblDescription.Text = If(Not String.IsNullOrEmpty(_remarkGroup.Description), _
                                     _remarkGroup.Description, My.Resources.Common_NotAvailable)
        End If

    End Sub

    ''' <summary>
    ''' Cells come from the grid's own columns, so the column indices used below line up with this
    ''' row.
    ''' </summary>
    Private Function CreatePublicationLocationRow(ByVal endpoint As PublishEndpoint) As DataGridViewRow
        Dim row As New DataGridViewRow()
        row.CreateCells(dgvPublicationLocations)

        Dim typeIcon As IconContainer = endpoint.GetTypeImage()
        row.Cells(clmPublicationLocationType.Index).Value = typeIcon.Icon
        row.Cells(clmPublicationLocationType.Index).ToolTipText = typeIcon.ToolTip
        ' The type column holds an image, so the icon's SortIndex goes into a second column as a
        ' plain value.
        row.Cells(clmPublicationLocationTypeValue.Index).Value = typeIcon.SortIndex

        ' File endpoints show their path and FTP or WebDAV endpoints their target; any other
        ' endpoint type keeps the not-available text.
        Dim target = My.Resources.Common_NotAvailable
        If TypeOf endpoint Is FileEndpoint Then
            Dim fileEndpoint = DirectCast(endpoint, FileEndpoint)
            target = fileEndpoint.Path
        ElseIf TypeOf endpoint Is FtpEndpoint Then
            Dim ftpEndpoint = DirectCast(endpoint, FtpEndpoint)
            target = ftpEndpoint.Target.ToString()
        ElseIf TypeOf endpoint Is WebDavEndpoint Then
            Dim webDavEndpoint = DirectCast(endpoint, WebDavEndpoint)
            target = webDavEndpoint.Target.ToString()
        End If

        row.Cells(clmPublicationLocationTarget.Index).Value = target

        Dim publishingDate As Date? = endpoint.PublishingDate
        row.Cells(clmPulicationLocationLastPublicationTime.Index).Value = If(publishingDate.HasValue, _
                                                                             publishingDate.Value.ToLiteralDateTime(True, "d"), _
                                                                             My.Resources.Common_NotAvailable)
        ' Uses IsNullOrWhiteSpace, so a PublishedBy of only spaces also shows as not available,
        ' unlike the description check in RefreshData.
        row.Cells(clmPublicationLocationLastPublishedBy.Index).Value = If(Not String.IsNullOrWhiteSpace(endpoint.PublishedBy), _
                                                                        endpoint.PublishedBy, My.Resources.Common_NotAvailable)

        Return row
    End Function

    ''' <summary>
    ''' Delete passes ApplicationSettings.IsAdminModeEnabled as its last argument where the other
    ''' options pass True, tying delete to admin mode.
    ''' </summary>
    Private Sub RegisterOptions()

        OptionsManager.RegisterOption(OptionKeys.RemarkGroupEdit, _
                                      New CategoryOption(My.Resources.RemarkList_Option_RemarkGroupEdit, My.Resources.Edit, True, _
                                                         AddressOf EditRemarkGroup, True))

        OptionsManager.RegisterOption(OptionKeys.RemarkGroupDelete, _
                                      New CategoryOption(My.Resources.RemarkList_Option_RemarkGroupDelete, My.Resources.Delete, True, _
                                                         AddressOf RemoveRemarkGroup, ApplicationSettings.IsAdminModeEnabled))

        OptionsManager.RegisterOption(OptionKeys.RemarkGroupCopyId, _
                              New CategoryOption(My.Resources.RemarkGroup_Option_RemarkGroupCopyId, _
                                                 My.Resources.Copy, _
                                  True, _
                                  Sub()
                                      ' Copies the group ID as text, for example to pass it
                                      ' elsewhere by hand.
                                      System.Windows.Forms.Clipboard.SetText(_remarkGroup.ID.ToString())
                                  End Sub, _
                                  True))

        OptionsManager.RegisterOption(OptionKeys.RemarkPublish, _
                                      New ContentOption(My.Resources.RemarkList_Option_RemarkPublish, My.Resources.NoteExport, True, _
                                                        Sub()
                                                            PublishRemarks()
                                                        End Sub, Nothing, True))

        If My.Settings.ShowTutorial Then
            OptionsManager.RegisterOption(OptionKeys.Help, _
                                      New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, _
                                                   AddressOf Help))
        End If

    End Sub

    ''' <summary>
    ''' Handles incoming item sent by the OptionsManger.UpdateOptions method.
    ''' </summary>
    Private Sub IChangeableOptions_CheckItem(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        ' Items that are not Boolean are ignored, leaving the option's Enabled state unchanged.
        If TypeOf item Is Boolean Then
            [option].Enabled = DirectCast(item, Boolean)
        End If
    End Sub

    Private Sub EditRemarkGroup()
        Dim dialog As New frmMobileRemarkGroup(_remarkGroup)

        ' The group is stored and the container told of the edit only on OK; the dialog is
        ' disposed on every path.
        If dialog.ShowDialog(ParentForm) = System.Windows.Forms.DialogResult.OK Then
            ' The dialog leaves storing an edited group to its caller, as RemarkGroupList does.
            MobileRemarkGroups.List.Store()
            ContentContainer.EditMobileRemarkGroup(dialog.RemarkGroup)

            'In case refresh was initiated via sub content (e.g. registration options)
            'and the refresh should happen after focus was reactivated (e.g. user confirmation dialog)
            If Not ContentContainer.IsRefreshPending Then
                ContentRefreshing()
            End If
        End If
        dialog.Dispose()
    End Sub

    Private Sub RemoveRemarkGroup()

        Try
            ' The confirmation dialog also records whether to remove the group locally, which the
            ' deletion progress form receives.
            Dim dialog As New frmRemoveMobileRemarkGroup(_remarkGroup.Name)
            dialog.ShowDialog()

            If dialog.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Dim indicator As New frmRemarkGroupsDeletion(ContentContainer, _remarkGroup, _
                                                             dialog.RemoveLocally)
                indicator.ShowDialog()
                indicator.Dispose()
            End If
            dialog.Dispose()

            'In case refresh was initiated via sub content (e.g. registration options)
            'and the refresh should happen after focus was reactivated (e.g. user confirmation dialog)
            If Not ContentContainer.IsRefreshPending Then
                ContentRefreshing()
            End If
        Catch ex As Exception
            ' Any failure in the dialogs or the deletion is logged and shown to the user instead
            ' of escaping the option handler.
            Logger.Instance.Log(ex, "8857")
            ErrorDialog.ShowError(ParentForm, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Publishing is gated by a prerequisite check: no result aborts, an empty result opens the
    ''' publish dialog, and any failures open a result view. The Return and every other path still
    ''' pass through Finally, so the refresh runs even when nothing was published.
    ''' </summary>
    Private Sub PublishRemarks(Optional ByVal isRetry As Boolean = False)
        Try
            Dim prerequisiteChecker As New frmPrerequisiteChecker(_remarkGroup)
            prerequisiteChecker.ShowDialog(ParentForm)
            If prerequisiteChecker.PrerequisiteCheckResult Is Nothing Then Return

            If prerequisiteChecker.PrerequisiteCheckResult.IsEmpty Then

                Dim publisher As New frmPublish(_remarkGroup) With _
                                               {.ShowReloadedMessage = isRetry}
                publisher.ShowDialog(ParentForm)

                If publisher.DialogResult = System.Windows.Forms.DialogResult.Retry Then
                    ' Posts a new call instead of recursing, so this call's Finally runs first;
                    ' the repeat then runs with isRetry True and the publish dialog shows its
                    ' reloaded message.
                    BeginInvoke(New Action(Of Boolean)(AddressOf PublishRemarks), True)
                End If
            Else
                Dim failedPrerequisiteChecks As New frmPrerequisiteCheckResultView(prerequisiteChecker.PrerequisiteCheckResult)
                failedPrerequisiteChecks.ShowDialog(ParentForm)
            End If

        Finally
            'In case refresh was initiated via sub content (e.g. registration options)
            'and the refresh should happen after focus was reactivated (e.g. user confirmation dialog)
            If Not ContentContainer.IsRefreshPending Then
                ContentRefreshing()
            End If
        End Try
    End Sub

    Private Sub SaveGridColumnSettings()

        ' Copies the grid layout into the settings collection before saving; a failed save is only
        ' logged, so closing or refreshing still goes ahead.
        dgvPublicationLocations.TransferColumnSettings(My.Settings.MobileRemarkGroupPublicationLocationColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "C30D")
        End Try

    End Sub

#End Region

#Region "Content Drag & Drop"

    ''' <summary>
    ''' Checks whether a specific sub content accepts a given content.
    ''' </summary>
    ''' <param name="source">The <see cref="IContent" /> container for the data.</param>
    ''' <param name="content">The type of content currently available in the <see cref="ClipboardContext" />.</param>
    ''' <returns>Returns TRUE if drop operation is accepted for the given content; False otherwise.</returns>
    ''' <remarks>This overridden implementation extends the base class by recognizing a <see cref="RemarkTemplate" /> dragged into a
    ''' <see cref="MobileRemarkGroup" /> container.</remarks>
    Protected Overrides Function AcceptsDragAndDropContent(ByVal source As IContent, ByVal content As ClipboardContext) As Boolean

        ' Accepts three cases: mobile remarks dragged from content other than this view, its
        ' parent, its own sub contents or the parent's sub contents; a template list drag holding
        ' exactly one RemarkTemplate; or any Remarks content. Example: dragging two templates at
        ' once is rejected.
        If ((content = ClipboardContext.MobileRemarks) AndAlso _
            source IsNot Me AndAlso _
            ParentContent IsNot source AndAlso _
            Not SubContent.ContainsValue(source) AndAlso _
            Not ParentContent.SubContent.ContainsValue(source)) OrElse _
            ((content = ClipboardContext.RemarkTemplateListEntity) AndAlso _
            (ContentContainer.Clipboard.Items.Count = 1) AndAlso TypeOf ContentContainer.Clipboard.Items(0).Value Is RemarkTemplate) OrElse _
            (content = ClipboardContext.Remarks) Then

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Dropped messages and templates go to the group's message list, which pastes them.
    ''' </summary>
    Protected Overrides Sub PasteItems()
        ' Needs a sub content registered under the key "Remarks"; the view has no paste logic of
        ' its own.
        SubContent("Remarks").PasteItems()
    End Sub

#End Region

#Region "Control Events"

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        ' InitializeComponent runs in Load, so a size change before then finds no panel and is
        ' skipped.
        If pnlPicture Is Nothing Then Return

        ' Below 450 pixels wide the picture panel is hidden to leave room for the rest of the
        ' layout.
        If Me.Width < 450 Then
            pnlPicture.Visible = False
        Else
            pnlPicture.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Each link asks the container to open a sub content by its key: Remarks, RegistrationOptions,
    ''' MobileDevices or MobileCategories.
    ''' </summary>
    Private Sub ActionLinkRemarks_LinkClicked() Handles ActionLinkRemarks.LinkClicked
        ContentContainer.ContentRequest(SubContent("Remarks").ID)
    End Sub

    Private Sub ActionLinkRegistrationOptions_LinkClicked() Handles ActionLinkRegistrationOptions.LinkClicked
        ContentContainer.ContentRequest(SubContent("RegistrationOptions").ID)
    End Sub

    Private Sub ActionLinkDevices_LinkClicked() Handles ActionLinkDevices.LinkClicked
        ContentContainer.ContentRequest(SubContent("MobileDevices").ID)
    End Sub

    Private Sub ActionLinkCategories_LinkClicked() Handles ActionLinkCategories.LinkClicked
        ContentContainer.ContentRequest(SubContent("MobileCategories").ID)
    End Sub

#End Region

    Private Sub MobileRemarkGroupView_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        InitializeComponent()
        ' Applies the width rule once, since a size change before the controls existed was
        ' skipped.
        Me_SizeChanged(Me, EventArgs.Empty)

        ' Outside admin mode the base content shows its read-only notice.
        ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        SetupUI()
        RegisterOptions()
    End Sub

End Class
