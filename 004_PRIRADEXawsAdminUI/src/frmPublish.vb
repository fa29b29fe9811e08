' Shows which remarks each desktop and mobile remark group would publish, and which endpoints each
' group publishes to, then hands the checked endpoints to a publish processor. The constructor
' records the data source's last change marker, fills both lists and caches each group's
' publishable remarks in the two valid-remark dictionaries. Publishing and the external-recipient
' check both read these dictionaries. Both background jobs follow the same order: create the
' loading form, start the task, show the form modally, then let the task marshal a completion
' callback back through Invoke. Publishing first rechecks the change marker; if the data changed,
' the dialog returns Retry instead of publishing.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.UI.Forms
Imports System.Text

''' <summary> Dialog for selecting publication target endpoints. </summary>
Public Class frmPublish
#Region "Constants"
	''' <summary>
	''' Image key for disabled remarks; it must differ from every remark type name registered as a
	''' key in the same image list.
	''' </summary>
	Private Const ImageKeyWarning As String = "warning"
#End Region

#Region "Attributes"
	Private ReadOnly _cp As New CalloutProvider(False)
	Private ReadOnly _remarkGroups As List(Of RemarkGroup)
	''' <summary>
	''' Per remark group, the Guid-keyed per-endpoint lists of remarks valid for publication.
	''' UpdateRemarksList fills it, and PublishRemarks and the background notification check read
	''' it.
	''' </summary>
	Private ReadOnly _validRemarks As New Dictionary(Of RemarkGroup, Dictionary(Of Guid, List(Of Remark)))
	Private ReadOnly _mobileRemarkGroups As List(Of MobileRemarkGroup)
	''' <summary>
	''' Mobile counterpart of the desktop valid-remark cache, filled and read the same way.
	''' </summary>
	Private ReadOnly _validMobileRemarks As New Dictionary(Of MobileRemarkGroup, Dictionary(Of Guid, List(Of MobileRemark)))
	Private _isProcessing As Boolean = False
	''' <summary>
	''' Change marker captured at construction, so a publish can detect that the data changed while
	''' the dialog was open.
	''' </summary>
	Private ReadOnly _currentLastDataChange As String

	Private _loadingForm As frmLoading

#End Region

#Region "Properties"
	''' <summary>
	''' When set before the form loads, a data-changed callout is shown on load.
	''' </summary>
	Public Property ShowReloadedMessage As Boolean = False
#End Region

#Region "Constructor"
	''' <summary>
	''' Wraps a single desktop group in a list and pairs it with an empty mobile list, so neither
	''' list is Nothing.
	''' </summary>
	Sub New(remarkGroup As RemarkGroup)
		Me.New(New List(Of RemarkGroup)({remarkGroup}), New List(Of MobileRemarkGroup))
	End Sub

	Sub New(mobileRemarkGroup As MobileRemarkGroup)
		Me.New(New List(Of RemarkGroup), New List(Of MobileRemarkGroup)({mobileRemarkGroup}))
	End Sub

	''' <summary>
	''' The two lists are used as passed and must not be Nothing, because SetupUI and the list
	''' builders call Any and For Each on them.
	''' </summary>
	Sub New(remarkGroups As List(Of RemarkGroup), mobileRemarkGroups As List(Of MobileRemarkGroup))
		_remarkGroups = remarkGroups
		_mobileRemarkGroups = mobileRemarkGroups
		' Taken before any list is built, so a change made while the dialog is being prepared also
		' counts as a change at publish time.
		_currentLastDataChange = Data.DataSource.Current.LastChange

		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		SetupUI()
		UpdateDialogValues()
	End Sub
#End Region

#Region "Methods (management)"
	''' <summary>
	''' Registers every image key that the item builders later use: remark type names, the warning
	''' key, and the full type names of the endpoint classes.
	''' </summary>
	Private Sub SetupUI()
		Icon = NativeMethods.IconFromBitmap(My.Resources.NoteExport)
		' The mobile help topic is used only when there are mobile groups and no desktop groups;
		' mixed or desktop-only input gets the desktop topic.
		If Not _remarkGroups.Any AndAlso _mobileRemarkGroups.Any Then
			lnkHelp.Target = Help.HelpLinkType.PublishMobileRemarkGroup
		Else
			lnkHelp.Target = Help.HelpLinkType.PublishDesktopRemarkGroup
		End If

		' Remarks
		imlRemarks.Images.Clear()
		imlRemarks.Images.Add(RemarkType.General.ToString, My.Resources.RemarkTypeGeneralSmall)
		imlRemarks.Images.Add(RemarkType.ApplicationSpecific.ToString, My.Resources.RemarkTypeApplicationSpecificSmall)
		' Mobile general remarks reuse the general icon under their own type key.
		imlRemarks.Images.Add(RemarkType.GeneralMobile.ToString, My.Resources.RemarkTypeGeneralSmall)
		imlRemarks.Images.Add(ImageKeyWarning, My.Resources.Warning)

		' Enpoints
		imlEndpoints.Images.Clear()
		imlEndpoints.Images.Add(GetType(Endpoints.FileEndpoint).ToString, My.Resources.EndpointFile)
		imlEndpoints.Images.Add(GetType(Endpoints.FtpEndpoint).ToString, My.Resources.EndpointFtp)
		imlEndpoints.Images.Add(GetType(Endpoints.WebDavEndpoint).ToString, My.Resources.EndpointWebDav)
		imlEndpoints.Images.Add(GetType(FirebaseRealtimeDatabaseEndpoint).ToString, My.Resources.EndpointDatabase)
		imlEndpoints.Images.Add(GetType(Endpoints.AzureBlobStorageEndpoint).ToString, My.Resources.EndpointAzureBlobStorage)
		imlEndpoints.Images.Add(GetType(Endpoints.MongoDbAtlasEndpoint).ToString, My.Resources.EndpointMongoDbAtlas)

		' Preview stays off until exactly one desktop remark is selected.
		tsbPreview.Enabled = False

		Dim hasMobileRemarkGroups = _mobileRemarkGroups.Any
		Dim hasRemarkGroups = _remarkGroups.Any
		cbxIncludeMobileClientNotification.Visible = hasMobileRemarkGroups
		' The mobile client notification defaults to on, but the box is only visible when mobile
		' groups exist.
		cbxIncludeMobileClientNotification.Checked = True
		cbxIncludeNotifyExternalRecipientsPreparation.Visible = hasRemarkGroups
		' The user may only toggle this box when the setting is OnlyIfRecipientsExist; for the
		' other settings, its checked state comes only from the background check.
		cbxIncludeNotifyExternalRecipientsPreparation.Enabled =
			(Settings.Instance.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType = ShowNotifyExternalRecipientsDialogAfterPublicationType.OnlyIfRecipientsExist)
		' Equivalent to hasMobileRemarkGroups OrElse hasRemarkGroups: the misc panel is hidden
		' only when both lists are empty.
		tlpMisc.Visible = If(hasMobileRemarkGroups, True, hasRemarkGroups)
		' Kept off here; UpdateEndpointsList enables it once at least one endpoint is checked.
		btnPublish.Enabled = False
	End Sub

	Private Sub UpdateDialogValues()
		UpdateRemarksList()
		UpdateEndpointsList()
	End Sub

	''' <summary>
	''' Rebuilds the remark view and both valid-remark caches from scratch. The cbxShowUnmodified
	''' handler calls it again, so clearing first prevents duplicate groups and dictionary keys.
	''' </summary>
	Private Sub UpdateRemarksList()
		lvwRemarks.Items.Clear()
		lvwRemarks.Groups.Clear()
		_validRemarks.Clear()
		_validMobileRemarks.Clear()

		' Count used to determine the visible remarks to the user for the GUI
		Dim countRemarksToBePublished As Integer = 0
		Dim countTotalRemarks As Integer = 0

		Dim existRemarksOutOfDemoPeriode As Boolean = False

		For Each remarkGroup As RemarkGroup In _remarkGroups
			' Create the remark list group.
			Dim listGroupForRemarkGroup As New ListViewGroup(remarkGroup.ID.ToString, GenerateRemarkGroupName(remarkGroup))
			lvwRemarks.Groups.Add(listGroupForRemarkGroup)

			' Setup the remark list group.
			With remarkGroup.Remarks
				If .ContainsOutOfDemoPeriodeRemarks Then
					existRemarksOutOfDemoPeriode = True
				End If

				' The full result is cached before any display filtering, so remarks hidden by the
				' unmodified filter are still handed to the publish processor.
				Dim validRemarksPerEndpoint As Dictionary(Of Guid, List(Of Remark)) = .ValidForPublicationPerEndpoint(remarkGroup.Endpoints)
				_validRemarks.Add(remarkGroup, validRemarksPerEndpoint)

				' Tracks remark IDs already handled in this group, so a remark valid for several
				' endpoints is counted and listed once.
				Dim validRemarks As New HashSet(Of Guid)
				For Each remarkValidForEndpoint As List(Of Remark) In validRemarksPerEndpoint.Values
					For Each remark As Remark In remarkValidForEndpoint
						' Even if the remark is attached to multiple endpoints
						' only create a entry once to lvwRemarks because we publish per remarkgroup
						' or we have multiple entries in lvwRemarks
						If Not validRemarks.Contains(remark.Id) Then
							validRemarks.Add(remark.Id)

							' Desktop remarks are hidden when Unmodified or Published, while the
							' mobile loop hides only Unmodified. The skip affects the view only,
							' not the cache.
							If Not cbxShowUnmodified.Checked AndAlso
									(remark.Status = RemarkStatus.Unmodified OrElse
									remark.Status = RemarkStatus.Published) Then
								Continue For
							End If

							' Even if the remark is attached to multiple endpoints
							' only create a entry once to lvwRemarks because we publish per remarkgroup
							' or we have multiple entries in lvwRemarks
							lvwRemarks.Items.Add(CreateRemarkItem(listGroupForRemarkGroup, remark))
							countRemarksToBePublished += 1
						End If
					Next
				Next

				' Adds every unique valid remark, hidden ones included, so the label can show
				' visible against total.
				countTotalRemarks += validRemarks.Count
			End With
		Next

		'MOBILE
		For Each remarkGroup As MobileRemarkGroup In _mobileRemarkGroups
			' Create the remark list group.
			Dim listGroupForRemarkGroup As New ListViewGroup(remarkGroup.ID.ToString, GenerateMobileRemarkGroupName(remarkGroup))
			lvwRemarks.Groups.Add(listGroupForRemarkGroup)

			' Setup the remark list group.
			With remarkGroup.Remarks
				If .ContainsOutOfDemoPeriodeRemarks Then
					existRemarksOutOfDemoPeriode = True
				End If
				Dim validRemarksPerEndpoint As Dictionary(Of Guid, List(Of MobileRemark)) = .ValidForPublicationPerEndpoint(remarkGroup.Endpoints)
				_validMobileRemarks.Add(remarkGroup, validRemarksPerEndpoint)

				Dim validRemarks As New HashSet(Of Guid)
				For Each remarkValidForEndpoint As List(Of MobileRemark) In validRemarksPerEndpoint.Values
					For Each remark As MobileRemark In remarkValidForEndpoint
						' siehe oben
						If Not validRemarks.Contains(remark.Id) Then
							validRemarks.Add(remark.Id)

							' Unlike desktop remarks, a mobile remark with Published status stays
							' visible even when the box is unchecked.
							If Not cbxShowUnmodified.Checked AndAlso
								remark.Status = RemarkStatus.Unmodified Then
								Continue For
							End If

							lvwRemarks.Items.Add(CreateMobileRemarkItem(listGroupForRemarkGroup, remark))
							countRemarksToBePublished += 1
						End If
					Next
				Next
				countTotalRemarks += validRemarks.Count
			End With
		Next

		' The first format argument is the visible count and the second is the total of unique
		' valid remarks.
		lblVisibility.Text = String.Format(My.Resources.frmPublish_UpdateDialogValues_Visibility, countRemarksToBePublished.ToString, countTotalRemarks.ToString)

		' Shown at most once per rebuild, even if several groups contain such remarks.
		If existRemarksOutOfDemoPeriode Then
			_cp.Show(Me, My.Resources.frmPublish_RemarkOutOfDemoPeriod_Title, My.Resources.frmPublish_RemarkOutOfDemoPeriod_Description, False)
		End If
	End Sub

	''' <summary>
	''' Every endpoint of every group is added and checked by default, whether or not any remark is
	''' valid for it.
	''' </summary>
	Private Sub UpdateEndpointsList()
		lvwEndpoints.Items.Clear()
		lvwEndpoints.Groups.Clear()

		For Each remarkGroup As RemarkGroup In _remarkGroups
			' Create the endpoint list group.
			Dim listGroupForRemarkGroup As New ListViewGroup(remarkGroup.ID.ToString, GenerateRemarkGroupName(remarkGroup))
			lvwEndpoints.Groups.Add(listGroupForRemarkGroup)

			' Setup the endpoint list group.
			With remarkGroup.Endpoints
				For Each ep As Endpoints.PublishEndpoint In .Values
					Dim listItemForRemarkGroup As ListViewItem = CreateEndpointItem(listGroupForRemarkGroup, ep)
					listItemForRemarkGroup.Checked = True
					lvwEndpoints.Items.Add(listItemForRemarkGroup)
				Next
			End With
		Next

		For Each remarkGroup As MobileRemarkGroup In _mobileRemarkGroups
			' Create the endpoint list group.
			Dim listGroupForRemarkGroup As New ListViewGroup(remarkGroup.ID.ToString, GenerateMobileRemarkGroupName(remarkGroup))
			lvwEndpoints.Groups.Add(listGroupForRemarkGroup)

			' Setup the endpoint list group.
			With remarkGroup.Endpoints
				For Each ep As Endpoints.PublishEndpoint In .Values
					Dim listItemForRemarkGroup As ListViewItem = CreateEndpointItem(listGroupForRemarkGroup, ep)
					listItemForRemarkGroup.Checked = True
					lvwEndpoints.Items.Add(listItemForRemarkGroup)
				Next
			End With
		Next

		' Publish can only be pressed while at least one endpoint is checked.
		btnPublish.Enabled = (lvwEndpoints.CheckedItems.Count > 0)

		' With a single endpoint there is nothing to choose, so the endpoint panel is hidden and
		' the form shrinks. For example, a height of 600 sets the minimum height and the height to
		' 420.
		If lvwEndpoints.Items.Count = 1 Then
			pnlEndpoints.Visible = False
			MinimumSize = New System.Drawing.Size(MinimumSize.Width, CInt(Height * 0.7))
			Height = MinimumSize.Height
		End If
	End Sub

	''' <summary>
	''' The Tag holds the remark, which Preview and the selection handler rely on to tell desktop
	''' remarks from mobile ones.
	''' </summary>
	Private Function CreateRemarkItem(group As ListViewGroup, remark As Remark) As ListViewItem
		Dim remarkItem As New ListViewItem
		remarkItem.Text = remark.Reason.Default
		remarkItem.Group = group
		' Disabled remarks get the warning icon and a tooltip instead of their type icon.
		remarkItem.ImageKey = If(remark.Enabled, remark.Type.ToString, ImageKeyWarning)
		remarkItem.Tag = remark
		remarkItem.ToolTipText = If(remark.Enabled, Nothing, My.Resources.frmPublish_DisabledRemark)

		' Start time
		remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.StartTime.ToLiteralDateTime(True, "d")))

		' End time
		Dim endTime As New StringBuilder
		endTime.Append(remark.CurrentEndTime.ToLiteralDateTime(True, "d"))

		' The indicator is appended when a resolve message is set to a specific date earlier than
		' the remark's EndTime, though the displayed date is CurrentEndTime.
		If remark.ResolveMessage IsNot Nothing AndAlso
			 remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso
			 remark.ResolveMessage.StartTime.Value < remark.EndTime Then
			endTime.Append($" ({My.Resources.RemarkList_EndTime_ResolveMessageIndicator})")
		End If
		remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, endTime.ToString))

		' User
		If Not String.IsNullOrEmpty(remark.ModifiedBy) Then
			remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.ModifiedBy))
		Else
			remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, My.Resources.Common_NotAvailable))
		End If

		' Modification date and status
		remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.Status.GetStatusText & " (" & remark.ModificationDate.ToLiteralDateTime(True, "d") & ")"))

		Return remarkItem
	End Function

	''' <summary>
	''' Builds the same columns as the desktop version, but without the resolve-message indicator on
	''' the end time.
	''' </summary>
	Private Function CreateMobileRemarkItem(group As ListViewGroup, remark As MobileRemark) As ListViewItem
		Dim remarkItem As New ListViewItem
		remarkItem.Text = remark.Reason.Default
		remarkItem.Group = group
		remarkItem.ImageKey = If(remark.Enabled, remark.Type.ToString, ImageKeyWarning)
		remarkItem.Tag = remark
		remarkItem.ToolTipText = If(remark.Enabled, Nothing, My.Resources.frmPublish_DisabledRemark)

		' Start time
		remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.StartTime.ToLiteralDateTime(True, "d")))

		' End time
		remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.CurrentEndTime.ToLiteralDateTime(True, "d")))

		' User
		If Not String.IsNullOrEmpty(remark.ModifiedBy) Then
			remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.ModifiedBy))
		Else
			remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, My.Resources.Common_NotAvailable))
		End If

		' Modification date and status
		remarkItem.SubItems.Add(New ListViewItem.ListViewSubItem(remarkItem, remark.Status.GetStatusText & " (" & remark.ModificationDate.ToLiteralDateTime(True, "d") & ")"))

		Return remarkItem
	End Function

	''' <summary>
	''' Creates the row only; all content comes from UpdateEndpointItem, which PublishRemarks also
	''' calls to refresh rows after a failed run.
	''' </summary>
	Private Function CreateEndpointItem(group As ListViewGroup, endpoint As Endpoints.PublishEndpoint) As ListViewItem
		Dim ep As New ListViewItem
		ep.Group = group
		UpdateEndpointItem(ep, endpoint)
		Return ep
	End Function

	''' <summary>
	''' Sub-items are cleared before being re-added, so repeated refreshes of the same row do not
	''' pile up columns.
	''' </summary>
	Private Sub UpdateEndpointItem(item As ListViewItem, endpoint As Endpoints.PublishEndpoint)
		item.Tag = endpoint

		item.SubItems.Clear()
		' Expiration publish offset
		item.SubItems.Add(endpoint.ExpiredRemarkPublicationOffset.ToString)

		' Publishing date
		item.SubItems.Add(If(Not endpoint.PendingPublication AndAlso endpoint.PublishingDate.HasValue, endpoint.PublishingDate.Value.ToLiteralDateTime(True, "d"), String.Empty))

		' The column reads Yes when no publication is pending; the publishing date is likewise
		' left blank while one is pending.
		item.SubItems.Add(If(endpoint.PendingPublication, My.Resources.Common_No, My.Resources.Common_Yes))

		' Select Case True runs the first TypeOf test that matches. Each image key is the full
		' type name registered in SetupUI, so a new endpoint type needs both a registered image
		' and a case here.
		Select Case True
			Case TypeOf endpoint Is Endpoints.FileEndpoint
				' Target
				Dim fileEndpoint As Endpoints.FileEndpoint = endpoint
				item.ImageKey = GetType(Endpoints.FileEndpoint).ToString
				item.Text = fileEndpoint.Path
				item.ToolTipText = My.Resources.EndpointCaptionFile

			Case TypeOf endpoint Is Endpoints.FtpEndpoint
				' Target
				Dim ftpEndpoint As Endpoints.FtpEndpoint = endpoint
				item.ImageKey = GetType(Endpoints.FtpEndpoint).ToString
				item.Text = ftpEndpoint.Target.ToString
				item.ToolTipText = My.Resources.EndpointCaptionFtp

			Case TypeOf endpoint Is Endpoints.WebDavEndpoint
				' Target
				Dim webDavEndpoint As Endpoints.WebDavEndpoint = endpoint
				item.ImageKey = GetType(Endpoints.WebDavEndpoint).ToString
				item.Text = webDavEndpoint.Target.ToString
				item.ToolTipText = My.Resources.EndpointCaptionWebDav

			Case TypeOf endpoint Is FirebaseRealtimeDatabaseEndpoint
				Dim firebaseEndpoint As FirebaseRealtimeDatabaseEndpoint = endpoint
				' Target
				item.ImageKey = GetType(FirebaseRealtimeDatabaseEndpoint).ToString
				item.Text = firebaseEndpoint.Target.ToString
				item.ToolTipText = My.Resources.EndpointCaptionFirebaseRealtimeDatabase

			Case TypeOf endpoint Is Endpoints.AzureBlobStorageEndpoint
				' Target
				Dim azureBlobStorageEndpoint As Endpoints.AzureBlobStorageEndpoint = endpoint
				item.ImageKey = GetType(Endpoints.AzureBlobStorageEndpoint).ToString
				item.Text = azureBlobStorageEndpoint.Content
				item.ToolTipText = My.Resources.EndpointCaptionAzureBlobStorage

			Case TypeOf endpoint Is Endpoints.MongoDbAtlasEndpoint
				' Target
				Dim mongoDbEndpoint As Endpoints.MongoDbAtlasEndpoint = endpoint
				item.ImageKey = GetType(Endpoints.MongoDbAtlasEndpoint).ToString
				item.Text = mongoDbEndpoint.Content
				item.ToolTipText = My.Resources.EndpointCaptionMongoDbAtlas

			' Any endpoint type not listed above throws, which stops building the endpoint list.
			Case Else
				Throw New NotImplementedException
		End Select
	End Sub

	''' <summary>
	''' Especially in demo environments this is triggered after the demo limit and a bunch of exceptions will be thrown.
	''' Therefore just log all exceptions and mark as done.
	''' </summary>
	Private Function PublishRemarks() As Boolean
		' Returns False only when the processor reports errors, which keeps the dialog open. Any
		' exception is logged and shown, then falls through to True, so the caller still closes
		' with OK.
		Try
			' Nach Auflisten der Kandidaten aktualisieren der Remarks und Speicherung, damit keine Daten-Inkonsistenz ensteht
			Dim selectedEndpoints As New List(Of Endpoints.PublishEndpoint)
			' The Tags are the endpoint objects set in UpdateEndpointItem.
			For Each selectedItem As ListViewItem In lvwEndpoints.CheckedItems
				selectedEndpoints.Add(selectedItem.Tag)
			Next

			' _validMobileRemarks.Count counts mobile groups, so this early success applies only
			' when nothing is checked and no mobile group was listed.
			If selectedEndpoints.Count = 0 AndAlso
				_validMobileRemarks.Count = 0 Then
				Return True
			End If

			' Both caches are passed whole; only the endpoint list reflects the user's choices.
			Dim publishProcessor As New frmPublishProcessor(selectedEndpoints,
															_validRemarks,
															_validMobileRemarks,
															cbxIncludeMobileClientNotification.Checked,
															cbxIncludeNotifyExternalRecipientsPreparation.Checked)
			publishProcessor.ShowDialog()

			If publishProcessor.ErrorsExisting Then
				For Each selectedItem As ListViewItem In lvwEndpoints.CheckedItems
					Dim ep As Endpoints.PublishEndpoint = selectedItem.Tag

					' Uncheck only the endpoints which really publishing
					If Not ep.PendingPublication AndAlso
						 Not publishProcessor.EndpointIDsWithErrors.Contains(ep.ID) Then
						' Endpoints that finished without error are unchecked, while failed or
						' still pending ones stay checked for another attempt.
						selectedItem.Checked = False
					End If
					' Refreshes the date and pending columns from the endpoint state the processor
					' left behind.
					UpdateEndpointItem(selectedItem, ep)
				Next

				' Errors command us to stay therein,
				' to give the possibility to fix things or abort the process.
				Return False
			End If
		Catch ex As Exception
			Logger.Instance.Log(ex, "392F")
			Utils.UI.Forms.ErrorDialog.ShowError(Me, ex, My.Resources.frmPublish_PublishRemarks_ErrorPublishFailedMessage)
		Finally
			' Runs on every path, including errors and the early return, so the panels are always
			' re-enabled.
			_isProcessing = False
			pnlButtons.Enabled = True
			pnlContent.Enabled = True
		End Try

		Return True
	End Function

	''' <summary>
	''' Only desktop remarks can be previewed; mobile items and empty hit tests are ignored.
	''' </summary>
	Private Sub Preview(item As ListViewItem)
		If item IsNot Nothing AndAlso TypeOf item.Tag Is Remark Then
			' modified copy
			Dim copyRemark As Remark = DirectCast(item.Tag, Remark).Copy(CType(Nothing, RemarkGroup))

			' ungrouped warnings still present in clone have to be reset to allow complete clearing in preview
			copyRemark.Warnings.Clear()

			' preview
			Using previewForm As New frmPreview(copyRemark, copyRemark.RemarkGroup, Nothing)
				' The copy is detached from its group and its warnings are cleared, so the preview
				' works on a copy rather than the listed remark.
				previewForm.ShowDialog(Me)
			End Using
		End If
	End Sub

	''' <summary>
	''' Each product type has its own licence check, so desktop and mobile group names can be marked
	''' as demo independently.
	''' </summary>
	Private Shared Function GenerateRemarkGroupName(remarkGroup As RemarkGroup) As String
		If Licence.GetLicence(Licence.ProductType.DesktopClients).IsDemoLicence Then
			Return String.Format(My.Resources.frmPublish_RemarkGroupNameWithDemo, remarkGroup.Name)
		End If

		Return remarkGroup.Name
	End Function

	Private Shared Function GenerateMobileRemarkGroupName(remarkGroup As MobileRemarkGroup) As String
		If Licence.GetLicence(Licence.ProductType.MobileClients).IsDemoLicence Then
			Return String.Format(My.Resources.frmPublish_RemarkGroupNameWithDemo, remarkGroup.Name)
		End If

		Return remarkGroup.Name
	End Function

	''' <summary>
	''' Sorting settings are written first; a failing Save is only logged, so closing the form
	''' continues.
	''' </summary>
	Private Sub SaveColumnSettings()
		lvwRemarks.SaveSortingSettings(My.Settings.PublicationRemarkSortingColumnSettings)
		lvwEndpoints.SaveSortingSettings(My.Settings.PublicationEndpointSortingColumnSettings)
		Try
			My.Settings.Save()
		Catch ex As Exception
			Logger.Instance.Log(ex, "98C1")
		End Try
	End Sub
#End Region

#Region "Methods (async data loading)"
	''' <summary>
	''' Triggers the async action. </summary>
	Private Sub UpdateDialogValuesAsync()
		' Created before the task starts so the callback can close it. ShowDialog comes after
		' Task.Run, because Invoke waits until the UI thread pumps messages, which the modal loop
		' provides.
		_loadingForm = New frmLoading(Me) With {
			.Text = My.Resources.Common_Message_LoadingData
		}
		Task.Run(
			Sub()
				Try
					' Redundant, but it's save and no UI till now.
					Data.DataSource.Current.CheckHealth()

					' ids of all remarks to be published per remark group
					Dim remarkIdsPerRemarkGroup As New Dictionary(Of Guid, HashSet(Of Guid))
					' Collects the IDs of all cached desktop remarks per group, keyed by each
					' remark's own RemarkGroup ID, to ask which fragments were already exported.
					For Each remarksPerEndpoint As Dictionary(Of Guid, List(Of Remark)) In _validRemarks.Values
						For Each remarksOfEndpoint As List(Of Remark) In remarksPerEndpoint.Values
							For Each validRemark As Remark In remarksOfEndpoint
								Dim groupID As Guid = validRemark.RemarkGroup.ID
								If Not remarkIdsPerRemarkGroup.ContainsKey(groupID) Then
									remarkIdsPerRemarkGroup.Add(groupID, New HashSet(Of Guid))
								End If
								remarkIdsPerRemarkGroup(groupID).Add(validRemark.Id)
							Next
						Next
					Next

					' all export remarks fragments per remark group which where published before
					Dim exportRemarkFragmentsPerRemarkGroup = ExportedRemarkFragments.GetExportedRemarkFragmentsPerRemarkGroup(remarkIdsPerRemarkGroup)
					' One fixed "now" is used for every remark in the check below.
					Dim maxAllowedPubDate = DateTime.Now

					' check for external recipient Note
					Dim askForExternalRecipientsNotification = _remarkGroups.Any(
						Function(group)
							' Recomputes each desktop group's valid remarks instead of reading the
							' cache; mobile groups are not checked at all.
							With group.Remarks
								Dim validRemarksPerEndpoint = .ValidForPublicationPerEndpoint(group.Endpoints)
								Return validRemarksPerEndpoint.Any(
									Function(remarksToPublishPerEndpoint As KeyValuePair(Of Guid, List(Of Remark)))
										Dim remarksToPublish As List(Of Remark) = remarksToPublishPerEndpoint.Value
										Return remarksToPublish.Any(
											Function(remark As Remark)
												' only consider the remark if it would be published to the users inbox
												If Core.Remark.GetEarliestFragmentStartTime(remark.StartTime, remark.Warnings.Values.ToList) > maxAllowedPubDate OrElse
													remark.TotalEndTime < maxAllowedPubDate Then
													' remark is not even published yet or will not be active before fragment will be published
													' -> For now, no notification needed
													Return False
												End If
												' Remarks without email or Teams recipients never
												' need a notification.
												If Not remark.EmailRecipients.Any AndAlso Not remark.MicrosoftTeamsRecipients.Any Then
													' no email recipients or MicrosoftTeams recipients attached to remark -> no notification needed
													Return False
												End If
												Dim remarkGroupID = remark.RemarkGroup.ID
												' Checked once so that the OrElse tests below never
												' index a missing group or remark entry.
												Dim fragmentsPublishedForRemarkMap = exportRemarkFragmentsPerRemarkGroup.ContainsKey(remarkGroupID) AndAlso
													exportRemarkFragmentsPerRemarkGroup(remarkGroupID).Remarks.ContainsKey(remark.Id)
												' A Message fragment must already have been exported
												' to every expected email and Teams recipient. For
												' example, if recipients are e1 and e2 but the
												' fragment reached only e1, the remark needs
												' notification.
												If Not fragmentsPublishedForRemarkMap OrElse
													Not exportRemarkFragmentsPerRemarkGroup(remarkGroupID).Remarks(remark.Id).Any(
														Function(exportedFragment)
															Return exportedFragment.Value.ContentType = Export.Remark.RemarkExportContent.Message AndAlso
																remark.GetExpectedEmailRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id)) AndAlso
																remark.GetExpectedTeamsRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id))
														End Function) Then
													' message fragment not published before with all recipients
													Return True
												End If
												' Each warning needs its own exported Warning
												' fragment with a matching ContentId and all
												' expected recipients.
												If remark.Warnings.Any Then
													If Not fragmentsPublishedForRemarkMap OrElse
														Not remark.Warnings.All(
															Function(warning)
																Return exportRemarkFragmentsPerRemarkGroup(remarkGroupID).Remarks(remark.Id).Any(
																	Function(exportedFragment)
																		Return exportedFragment.Value.ContentType = Export.Remark.RemarkExportContent.Warning AndAlso
																			exportedFragment.Value.ContentId = warning.Value.ID AndAlso
																			remark.GetExpectedEmailRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id)) AndAlso
																			remark.GetExpectedTeamsRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id))
																	End Function)
															End Function) Then
														' not all remarkFragments fragments published before with recipients
														Return True
													End If
												End If
												' Status updates are checked the same way as
												' warnings, matching StatusUpdate fragments by
												' ContentId.
												If remark.StatusUpdates.Any Then
													If Not fragmentsPublishedForRemarkMap OrElse
														Not remark.StatusUpdates.All(
															Function(statusUpdate)
																Return exportRemarkFragmentsPerRemarkGroup(remarkGroupID).Remarks(remark.Id).Any(
																	Function(exportedFragment)
																		Return exportedFragment.Value.ContentType = Export.Remark.RemarkExportContent.StatusUpdate AndAlso
																			exportedFragment.Value.ContentId = statusUpdate.Value.ID AndAlso
																			remark.GetExpectedEmailRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id)) AndAlso
																			remark.GetExpectedTeamsRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id))
																	End Function)
															End Function) Then
														' not all remarkFragments fragments published with recipients
														Return True
													End If
												End If
												' Without a resolve message, a remark whose other
												' fragments are all covered needs no notification.
												If remark.ResolveMessage Is Nothing Then
													Return False
												End If
												If Not fragmentsPublishedForRemarkMap OrElse
													Not exportRemarkFragmentsPerRemarkGroup(remarkGroupID).Remarks(remark.Id).Any(
														Function(exportedFragment)
															Return exportedFragment.Value.ContentType = Export.Remark.RemarkExportContent.ResolveMessage AndAlso
																remark.GetExpectedEmailRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id)) AndAlso
																remark.GetExpectedTeamsRecipientIds().All(Function(id) exportedFragment.Value.Recipients.ContainsKey(id))
														End Function) Then
													' resolve message not published before with all recipients
													Return True
												End If
												' Reached only when every fragment this remark
												' expects was exported to all expected recipients.
												Return False
											End Function)
									End Function)
							End With
						End Function)

					Invoke(New Action(Of Boolean, Exception)(AddressOf UpdateDialogValuesAsyncCompleted), askForExternalRecipientsNotification, Nothing)
				Catch ex As Exception
					' On failure, False is passed so no notification is suggested, and the
					' exception goes to the callback.
					Invoke(New Action(Of Boolean, Exception)(AddressOf UpdateDialogValuesAsyncCompleted), False, ex)
				End Try
			End Sub)

		' Blocks here until the completion callback closes the loading form.
		_loadingForm.ShowDialog()
		_loadingForm = Nothing
	End Sub

	''' <summary>
	''' Runs on the UI thread through Invoke and closes the loading form first, so the ShowDialog
	''' call that waits on it returns.
	''' </summary>
	Private Sub UpdateDialogValuesAsyncCompleted(hasRemarkWitUnnotifiedExternalRecipient As Boolean, Optional ex As Exception = Nothing)
		_loadingForm.Close()

		' On error, the sorting restore and checkbox update are skipped.
		If ex IsNot Nothing Then
			Logger.Instance.Log(ex, "4064")
			Utils.UI.Forms.ErrorDialog.ShowError(ex)
			ExceptionHandler.CheckExceptionSeverity(ex, False)
			Return
		End If

		lvwRemarks.RestoreSortingSettings(My.Settings.PublicationRemarkSortingColumnSettings, 0, SortOrder.Ascending)
		lvwEndpoints.RestoreSortingSettings(My.Settings.PublicationEndpointSortingColumnSettings, 0, SortOrder.Ascending)

		btnPublish.Select()
		' Checked when an unnotified recipient exists and the setting is not Never, or always when
		' the setting is Always.
		cbxIncludeNotifyExternalRecipientsPreparation.Checked =
			(hasRemarkWitUnnotifiedExternalRecipient AndAlso Settings.Instance.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType <> ShowNotifyExternalRecipientsDialogAfterPublicationType.Never) OrElse
			(Settings.Instance.ExternalRecipientSettings.ShowNotifyExternalRecipientsDialogAfterPublicationType = ShowNotifyExternalRecipientsDialogAfterPublicationType.Always)
	End Sub

	''' <summary>
	''' Saves sorting settings whenever the form closes, including after Retry or OK.
	''' </summary>
	Private Sub frmPublish_Closing() Handles Me.Closing
		SaveColumnSettings()
	End Sub

	''' <summary>
	''' Triggers the async action. </summary>
	Private Sub CheckPublishAsync()
		_loadingForm = New frmLoading(Me) With {
			.Text = My.Resources.Common_Message_LoadingData
		}
		' Disabled so a second click cannot start another check while this one runs; the callback
		' enables it again.
		btnPublish.Enabled = False
		Task.Run(
			Sub()
				Try
					' Redundant, but it's save and no UI till now.
					Data.DataSource.Current.CheckHealth()

					' Object.Equals also handles a Nothing marker on either side.
					Dim hasDataChanged = (Not Object.Equals(_currentLastDataChange, Data.DataSource.Current.LastChange))
					Invoke(New Action(Of Boolean, Exception)(AddressOf CheckPublishAsyncCompleted), hasDataChanged, Nothing)
				Catch ex As Exception
					' True is passed on failure, but the callback returns on the error before it
					' uses the value.
					Invoke(New Action(Of Boolean, Exception)(AddressOf CheckPublishAsyncCompleted), True, ex)
				End Try
			End Sub)

		'WICHTIG ERST BLOCKEN WENN DER TASK BEREITS AUF IST
		_loadingForm.ShowDialog()
		_loadingForm = Nothing
	End Sub

	''' <param name="hasDataChanged">
	''' Specifies whether the users data has changed and a retry action is expected.</param>
	Private Sub CheckPublishAsyncCompleted(hasDataChanged As Boolean, Optional ex As Exception = Nothing)
		' Runs on the UI thread; closing the loading form lets CheckPublishAsync continue past its
		' ShowDialog.
		_loadingForm.Close()
		btnPublish.Enabled = True

		If ex IsNot Nothing Then
			Logger.Instance.Log(ex, "1680")
			Utils.UI.Forms.ErrorDialog.ShowError(ex)
			ExceptionHandler.CheckExceptionSeverity(ex, False)
			Return
		End If

		' Setting DialogResult on this modal form closes it with Retry, without publishing the
		' stale data.
		If hasDataChanged Then
			Me.DialogResult = Windows.Forms.DialogResult.Retry
		Else
			' OK is set only when publishing succeeded or was not needed; otherwise the dialog
			' stays open for another attempt.
			If PublishRemarks() Then
				Me.DialogResult = Windows.Forms.DialogResult.OK
			End If
		End If
	End Sub
#End Region

#Region "Events (form)"
	''' <summary>
	''' The callout is shown before the background check so it appears while loading.
	''' </summary>
	Private Sub frmPublish_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		If ShowReloadedMessage Then
			_cp.Show(Me, My.Resources.Common_DataChangedTitle, My.Resources.Publish_DataChanged, False)
		End If

		' Check for publication and update the transfer dialog asynchronously
		UpdateDialogValuesAsync()
	End Sub

	Private Sub btnPublish_Click(sender As Object, e As EventArgs) Handles btnPublish.Click
		CheckPublishAsync()
	End Sub

	''' <summary>
	''' Rebuilding also refreshes both valid-remark caches and the visible/total counts.
	''' </summary>
	Private Sub cbxShowUnmodified_CheckedChanged(sender As Object, e As EventArgs) Handles cbxShowUnmodified.CheckedChanged
		UpdateRemarksList()
	End Sub

	''' <summary>
	''' Clicking empty space gives a Nothing item, which Preview ignores.
	''' </summary>
	Private Sub lvwRemarks_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvwRemarks.MouseDoubleClick
		Dim hti = lvwRemarks.HitTest(e.Location)
		Preview(hti.Item)
	End Sub

	Private Sub tsbPreview_Click(sender As Object, e As EventArgs) Handles tsbPreview.Click
		If lvwRemarks.SelectedItems.Count > 0 Then
			Preview(lvwRemarks.SelectedItems(0))
		End If
	End Sub

	Private Sub lvwRemarks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwRemarks.SelectedIndexChanged
		' Enabled only for a single selected desktop remark, matching what Preview accepts.
		tsbPreview.Enabled = (lvwRemarks.SelectedItems.Count = 1 AndAlso TypeOf lvwRemarks.SelectedItems(0).Tag Is Remark)
	End Sub

	''' <summary>
	''' Each item change raises ItemChecked, which updates the colours and the publish button.
	''' </summary>
	Private Sub tsbSelectAll_Click(sender As Object, e As EventArgs) Handles tsbSelectAll.Click
		For Each item As ListViewItem In lvwEndpoints.Items
			item.Checked = True
		Next
	End Sub

	''' <summary>
	''' Unchecked endpoints are greyed, and publishing needs at least one checked endpoint.
	''' </summary>
	Private Sub lvwEndpoints_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvwEndpoints.ItemChecked
		If e.Item.Checked Then
			e.Item.ForeColor = Color.Black
		Else
			e.Item.ForeColor = Color.Gray
		End If

		btnPublish.Enabled = (lvwEndpoints.CheckedItems.Count > 0)
	End Sub

	' Avoid closing the dialog while endpoint is processing.
	' Sometimes the backend server is offline so that the endpoint is
	' not ready and the publish process is closeing themself which leads to
	' an authenticated but permanently locked FTP-Session.
	Private Sub frmPublish_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		' Closing is refused while the flag is set, whatever the close reason.
		If _isProcessing Then
			e.Cancel = True
		End If
	End Sub
#End Region

End Class
