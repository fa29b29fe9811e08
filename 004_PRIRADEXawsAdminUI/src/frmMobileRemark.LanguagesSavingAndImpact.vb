#Region "Using directives"
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Controls
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Header
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.UI.ExtensionMethods
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms

#End Region

Partial Friend Class frmMobileRemark
	Inherits Form


#Region "Language Menu UI functions"

	''' <summary>
	''' Adds the specified culture to language selection menu.
	''' </summary>
	''' <param name="culture">The culture to add.</param>
	Private Sub AddLanguage(culture As CultureInfo)
		cmsLanguage.Items.Add(culture.DisplayName).Tag = culture
	End Sub

	''' <summary>
	''' Changes the selected language (the culture) for viewing UI elements.
	''' </summary>
	''' <param name="culture">The new language's culture.</param>
	''' <param name="storeCurrent">If , the new values in currently modified language will be stored to in-memory portion of translatable UI element.</param>
	Private Sub ChangeLanguage(culture As CultureInfo, Optional storeCurrent As Boolean = True)
		' This must run before _currentCulture changes below, because the edited texts are
		' stored under the culture that is still current.
		If storeCurrent Then UpdateCurrentTranslations()

		' update texts to relect the selection
		If culture Is Nothing Then
			lnkLanguage.Text = String.Format(My.Resources.Common_Culture_Selected, My.Resources.Common_Culture_Default)
			' For the default language, the localization links only appear once other cultures
			' exist.
			ShowLocalizationEditorLinks(AvailableCultures.Count > 0)
		Else
			lnkLanguage.Text = String.Format(My.Resources.Common_Culture_Selected, culture.DisplayName)
			ShowLocalizationEditorLinks(True)
		End If

		' checks
		For Each item As ToolStripItem In cmsLanguage.Items
			If item Is tsmDefaultLanguage OrElse TypeOf item.Tag Is CultureInfo Then
				' This is a reference comparison: the default item is checked only when both
				' culture and its Tag are Nothing.
				DirectCast(item, ToolStripMenuItem).Checked = item.Tag Is culture
			End If
		Next

		' copy data from database object to UI elements
		txtReason.Text = _currentReason.GetLocalization(culture)
		rtbMessage.SetContent(_currentMessage.GetLocalization(culture))
		If not _currentResolveMessageMessage Is Nothing
			rtbResolveMessage.SetContent(_currentResolveMessageMessage.GetLocalization(culture))
		End If

		_currentCulture = culture
		RefreshStatusUpdateListMessages(culture)
	End Sub

	''' <summary>
	''' Copies text in current language from UI to the data
	''' </summary>        
	Private Sub UpdateCurrentTranslations(Optional culture As CultureInfo = Nothing, Optional storeEmpty As Boolean = False)
		' A Nothing culture means the current one. storeEmpty clears the text in that culture
		' instead of copying the UI.
		_currentReason.SetLocalization(If(culture Is Nothing, _currentCulture, culture), If(storeEmpty, String.Empty, txtReason.Text))
		_currentMessage.SetLocalization(If(culture Is Nothing, _currentCulture, culture), If(storeEmpty, String.Empty, rtbMessage.GetContent))
		_currentResolveMessageMessage.SetLocalization(If(culture Is Nothing, _currentCulture, culture), If(storeEmpty, String.Empty, rtbResolveMessage.GetContent))
	End Sub

	''' <summary>
	''' Configures tab titles in tab configuration menu.
	''' </summary>
	Private Sub UpdateTabMenuTitles()
		' A title is shown only while at least one of its two tabs is hidden, so there is
		' something to add from that group.
		Dim showMessageTypes As Boolean = Not tbcSettingsTabs.IsTabVisible(tabStatusUpdates) OrElse Not tbcSettingsTabs.IsTabVisible(tabResolveMessage)
		Dim showRestrictions As Boolean = Not tbcSettingsTabs.IsTabVisible(tabCategories) OrElse Not tbcSettingsTabs.IsTabVisible(tabRegistrationOptions)
		Dim titles As New Dictionary(Of ToolStripMenuItem, Boolean) From {{tsmTitleMessageTypes, showMessageTypes}, {tsmTitleRestrictions, showRestrictions}}
		Dim firstTitleVisited As Boolean = True
		For Each pair In titles
			pair.Key.Visible = pair.Value
			Dim itemMargin As Padding = pair.Key.Margin
			itemMargin.Top = 10 'default value set in designer
			' The first visible title gets no top margin and later ones keep 10. For example,
			' with only the restrictions title visible, its top margin is 0.
			If firstTitleVisited AndAlso pair.Value Then
				itemMargin.Top = 0
				firstTitleVisited = False
			End If

			pair.Key.Margin = itemMargin
		Next
	End Sub

	''' <summary>
	''' Shows and positions the tab configuration context menu.
	''' </summary>
	''' <param name="x">The X-coordinate of the menu.</param>
	''' <param name="y">The Y-coordinate of the menu.</param>
	Private Sub OpenAddTab(ByVal x As Integer, ByVal y As Integer)
		cmsTabs.Show(x, y)
	End Sub

	''' <summary>
	''' Shows and positions the tab configuration context menu below the tab configuration button.
	''' </summary>
	Private Sub OpenAddTab()
		' GetTabRect returns tab control coordinates; converting them to screen places the
		' menu under the lower left corner of the add button.
		Dim tabInnerButtonArea As Rectangle = tbcSettingsTabs.DisplayStyleProvider.GetTabRect(
			tbcSettingsTabs.AddTabButtonIndex)
		Dim screenP As Rectangle = tbcSettingsTabs.RectangleToScreen(tabInnerButtonArea)
		OpenAddTab(screenP.Left, screenP.Bottom)
	End Sub

	''' <summary>
	''' Shows a loading form and internally calls the save function of the remark on background thread.
	''' </summary>
	''' <param name="hasPublishRequested">Determines if the remark was selected to be published.</param>
	Private Sub SaveRemarkAsync(hasPublishRequested As Boolean)
		' This is reset in SaveRemarkAsyncCompleted once the save finishes.
		ApplicationSettings.IsShutdownBlocked = True ' the task that saves remark data is not thread-safe!

		_loadingForm = New frmLoading(Me)
		_loadingForm.Text = My.Resources.Common_Message_SavingData
		' SaveRemark runs on a worker thread while the loading form below blocks this form
		' modally. Every helper it calls that reads controls or shows a dialog marshals itself
		' back with Invoke.
		Task.Run(Sub()
			Try
				SaveRemarkAsyncCompleted(SaveRemark(hasPublishRequested), Nothing)
			Catch ex As Exception
				SaveRemarkAsyncCompleted(Nothing, ex)
			End Try
		End Sub)

		_loadingForm.ShowDialog()
		_loadingForm = Nothing
	End Sub

	Private Function CheckIdenticalCliRemarkExistence() As DialogResult?
		If InvokeRequired
			Return CType(Invoke(New Func(Of DialogResult?)(AddressOf CheckIdenticalCliRemarkExistence)), DialogResult?)
		End If

		Dim checkCliId As Boolean = _editOptions.HasFlag(RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists) _
			AndAlso Not String.IsNullOrWhiteSpace(txtExternalId.Text.Trim())

		Dim checkOrigin As Boolean = _editOptions.HasFlag(RemarkEditOptions.RequiresConfirmationIfActiveRemarkWithSameOriginExists) _
			AndAlso Not String.IsNullOrWhiteSpace(_remark.Origin)
		' Nothing tells SaveRemark to go on. A value ends the save and becomes the dialog
		' result.
		If Not (checkCliId OrElse checkOrigin) Then Return Nothing

		Dim startTime As Date = dtpStartTime.Value
		' A conflict needs another enabled remark of the same group that is active at the
		' chosen start time. External ids compare case-sensitively, while origins ignore case.
		If Not _remark.RemarkGroup.Remarks.Any(Function(p) p.Key <> _remark.Id _
				AndAlso p.Value.Enabled _
				AndAlso p.Value.IsActive(startTime) _
				AndAlso ((checkCliId AndAlso p.Value.ExternalId IsNot Nothing AndAlso String.Equals(p.Value.ExternalId, txtExternalId.Text.Trim())) _
					OrElse (checkOrigin AndAlso p.Value.Origin IsNot Nothing AndAlso String.Equals(p.Value.Origin, _remark.Origin, StringComparison.OrdinalIgnoreCase)))) Then Return Nothing

		Dim options As New List(Of String)
		If checkCliId Then options.Add(My.Resources.Common_ExternalId)
		If checkOrigin Then options.Add(My.Resources.Common_Origin)
		Dim answer As DialogResult = MessageBox.Show(Owner,
			String.Format(My.Resources.frmRemark_OverlappingRemarkWithIdenticalPropertiesExsting,
				String.Join("', '",
				options)),
			My.Resources.Common_ProductName,
			MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)

		' A No answer ends the save, which then returns Cancel as the dialog result. Cancel
		' ends the save too and keeps the form open (None).
		If answer = DialogResult.Cancel Then Return DialogResult.None
		If answer <> DialogResult.Cancel AndAlso answer = DialogResult.No Then Return DialogResult.Cancel

		Return Nothing
	End Function

	Private Sub SaveRemarkAsyncCompleted(result As DialogResult?, ex As Exception)
		If InvokeRequired Then
			Invoke(New Action(Of DialogResult?, Exception)(AddressOf SaveRemarkAsyncCompleted), result, ex)
			Return
		End If

		_loadingForm.Close()
		ApplicationSettings.IsShutdownBlocked = False

		If ex IsNot Nothing Then
			Logger.Instance.Log(ex, "3ECE")
			ErrorDialog.ShowError(ex)
			ExceptionHandler.CheckExceptionSeverity(ex, False)
			Return
		End If

		If _actionAfterLoading IsNot Nothing Then
			Task.Run(Sub()
				Try
					' Runs _actionAfterLoading on the UI thread 200 ms later. BeginInvoke
					' throws if the window handle is gone, which is ignored, and the action is
					' cleared either way.
					Threading.Thread.Sleep(200)
					BeginInvoke(_actionAfterLoading)
				Catch
				End Try
				_actionAfterLoading = Nothing
			End Sub)
		End If
		' No value keeps the form open for further editing.
		If Not result.HasValue Then Return
		DialogResult = result.Value
	End Sub

	''' <summary>
	''' Saves the currenrly edited remark.
	''' </summary>
	''' <param name="hasPublishRequested">If , the saved remark is planned to be directly published when entering the synchronization process until the world.</param>
	''' <param name="skipModificationCheck">If , no modification check against other users will be performed. If then the remark will perhaps be overwritten quietly.</param>
	''' <returns>The dialog result according to the user's answer or how it has to be handled by the parent dialog..</returns>
	Private Function SaveRemark(ByVal hasPublishRequested As Boolean, Optional skipModificationCheck As Boolean = False) As DialogResult?
		If Not IsValidUserInput() Then
			Return Nothing
		End If

		Dim cliIdCheckResult = CheckIdenticalCliRemarkExistence()
		If cliIdCheckResult.HasValue Then Return cliIdCheckResult.Value

		' When CheckRemarkModifications returns False, the save stops with Ignore, but the
		' publish request is still passed on.
		If _editMode = EditMode.Modify AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) AndAlso Not skipModificationCheck AndAlso Not CheckRemarkModifications() Then
			PublishRequested = hasPublishRequested
			Return DialogResult.Ignore
		End If

		If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) Then 'no visiblity check for templates
			' Cancel in the warning aborts the save and keeps the form open.
			If (_editMode = EditMode.Create OrElse (_editMode = EditMode.Modify AndAlso (_editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) OrElse (_remark.Categories.Any() OrElse _remark.RegistrationOptions.Any())))) AndAlso Not HasVisibleRestrictionsTab Then
				If ShowUnrestrictedRemarkWarning() = DialogResult.Cancel Then Return Nothing
			End If
		End If

		If _editMode = EditMode.Modify AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsPastedRemarkEdit) Then
			'Agent is not meant to work with templates. Templates are excluded from any modification check since they will allways be created from the Authority Client

			Dim databaseObject As MobileRemark = _initialRemark.GetCurrentDatabaseObject()

			' There is no database object for this remark, so it is asked whether to restore
			' it or save it as new. Restoring takes it out of the removed or archived list, so
			' the following Store brings it back under its Id. The other option continues with
			' a copy.
			If databaseObject Is Nothing Then
				Dim result As SaveRemovedRemarkResult = AskForSavingRemovedRemark()
				If Not result.Confirmed Then Return Nothing
				' Without a group there is nothing to restore from, so a copy is saved
				' instead.
				If result.SaveMode.Value = frmSaveRemovedRemark.SaveOption.RestoreAndUpdate AndAlso Not _remark.RemarkGroup Is Nothing Then
					If _remark.RemarkGroup.RemovedRemarks.ContainsKey(_remark.Id) Then
						_remark.RemarkGroup.RemovedRemarks.Remove(_remark.Id)
						_remark.RemarkGroup.RemovedRemarks.Store()
					ElseIf _remark.RemarkGroup.ArchivedRemarks.ContainsKey(_remark.Id) Then
						_remark.RemarkGroup.ArchivedRemarks.Remove(_remark.Id)
						_remark.RemarkGroup.ArchivedRemarks.Store()
					End If
					If Not _remark.RemarkGroup.Remarks.ContainsKey(_remark.Id) Then _remark.RemarkGroup.Remarks.Add(_remark)
				Else
					_remark = _remark.Copy()
				End If
			ElseIf Not String.Equals(databaseObject.LastUpdate, _initialRemark.LastUpdate) Then
				' Another user saved since this form was loaded. The UI values go into a clone
				' so that _remark stays untouched until the user decides in the comparer.
				Dim myData As MobileRemark = _remark.Clone()
				CommitUiChangesToRemark(myData)

				' get changes mine and changes of the database
				Dim myChanges As RemarkPropertyCollection = MobileRemark.GetDiff(_initialRemark, myData)
				Dim databaseChanges As RemarkPropertyCollection = MobileRemark.GetDiff(_initialRemark, databaseObject) 'UI changes are never comitted yet

				' If LastUpdate changed but no property differs, the code falls through and
				' saves normally.
				If databaseChanges.Count > 0 Then
					Dim answer As RemarkComparerResult = ShowRemarkComparer(databaseObject, databaseChanges, myChanges)
					If Not answer.Confirmed Then
						Return Nothing
					End If

					' Saving as new continues with a copy of _remark instead of overwriting
					' the remark the other user changed.
					If answer.SaveMode.Value = frmRemarkComparer.SaveOption.SaveAsNewRemark Then
						_remark = _remark.Copy()
					Else
						' On merge, the chosen database values are shown in the UI and the
						' database object becomes the new base. The save then stops so the
						' user can review and save again, and that save compares against this
						' database state.
						UpdateUiWithDatabaseChanges(answer.PropertiesToMerge, databaseObject) 'merges it into the UI
						_initialRemark = databaseObject 'shifts the base of the UI!
						Return Nothing
					End If
				End If
			End If
		End If

		' Every abort path above returns before this point, so _remark only receives the UI
		' values once all checks have passed.
		CommitUiChangesToRemark(_remark)

		' remark type is not a template nor a pasted remark
		If Not _editOptions.HasFlag(RemarkEditOptions.IsTemplateEdit) AndAlso Not _editOptions.HasFlag(RemarkEditOptions.IsPastedRemarkEdit) Then
			' Remarks already in the group are stored in place. Only new remarks, remarks
			' created from a template and copies with a different Id are added first.
			' Templates and pasted remarks are never stored here; for them only OK and
			' PublishRequested are returned.
			If _editMode = EditMode.Create OrElse (_editMode = EditMode.Modify AndAlso (_editOptions.HasFlag(RemarkEditOptions.IsCreatingFromTemplate) OrElse _remark.Id <> _initialRemark.Id)) Then
				If Not _remark.RemarkGroup.Remarks.ContainsKey(_remark.Id) Then _remark.RemarkGroup.Remarks.Add(_remark)
			End If
			Try
				_remark.RemarkGroup.Remarks.Store()
			Catch DataEx As DataSourceException
				' Another instance stored the group first. The save restarts with the
				' modification check skipped, so validation, the duplicate and restriction
				' prompts and the commit of the UI values all run again before the next Store.
				If DataEx.MessageID = DataSourceException.ExMsg.DataItemChangedOutsideInstance Then
					'Starts a new SaveRemark() and handles its result. All following code will be skipped
					Return SaveRemark(hasPublishRequested, True)
				Else
					Throw
				End If
			End Try
		End If

		PublishRequested = hasPublishRequested
		Return DialogResult.OK
	End Function

	''' <summary>
	''' Opens a dialog to compare the current data state to the database and lets the user merge both worlds or close the remark without saving to get the data version exclusivly from database.
	''' </summary>
	''' <param name="databaseObject">They current data state from database.</param>
	''' <param name="databaseChangedProperties">The properties that were changed in the database but are different to the UI version.</param>
	''' <param name="myChangedProperties">The properties that were changed in the UI</param>
	''' <returns>The result , ,  and optionally the resulting remark that shoul be used.</returns>
	Private Function ShowRemarkComparer(databaseObject As MobileRemark, databaseChangedProperties As RemarkPropertyCollection, myChangedProperties As RemarkPropertyCollection) As RemarkComparerResult
		If InvokeRequired Then Return CType(Invoke(New Func(Of MobileRemark, RemarkPropertyCollection, RemarkPropertyCollection, RemarkComparerResult)(AddressOf ShowRemarkComparer), databaseObject, databaseChangedProperties, myChangedProperties), RemarkComparerResult)

		Dim comparer As New frmRemarkComparer(myChangedProperties, databaseChangedProperties, databaseObject.ModifiedBy)

		' The comparer is owned by the loading form, which is the modal window on top while
		' saving.
		comparer.ShowDialog(_loadingForm)

		Dim result As New RemarkComparerResult With {
			.Confirmed = comparer.DialogResult = DialogResult.OK
		}

		If result.Confirmed Then
			result.SaveMode = comparer.SaveMode
			result.PropertiesToMerge = comparer.PropertiesToMerge
		End If

		comparer.Dispose()
		Return result
	End Function

	''' <summary>
	''' Asks the user if the removed remark should be restored or published as new remark.
	''' </summary>
	''' <returns>The result and optionally the save option if the result is .</returns>
	Private Function AskForSavingRemovedRemark() As SaveRemovedRemarkResult
		If Me.InvokeRequired Then Return CType(Me.Invoke(New Func(Of SaveRemovedRemarkResult)(AddressOf AskForSavingRemovedRemark)), SaveRemovedRemarkResult)

		Dim saveRemovedRemarkDialog As New frmSaveRemovedRemark()
		saveRemovedRemarkDialog.ShowDialog(Me)

		Dim result As New SaveRemovedRemarkResult With {
			.Confirmed = saveRemovedRemarkDialog.DialogResult = DialogResult.OK
		}
		If result.Confirmed Then
			result.SaveMode = saveRemovedRemarkDialog.SaveMode
		End If
		saveRemovedRemarkDialog.Dispose()
		Return result
	End Function


	''' <summary>
	''' Shows a dialogs that warns the user that an unrestricted remark might be too broad.
	''' </summary>
	''' <returns></returns>
	Private Function ShowUnrestrictedRemarkWarning() As DialogResult
		If InvokeRequired Then Return CType(Invoke(New Func(Of DialogResult)(AddressOf ShowUnrestrictedRemarkWarning)), DialogResult)
		Dim frmWarningDialog As New frmEntryConfirmation(My.Resources.Common_Warning_UnrestrictedRemark_Body,
														  My.Resources.Common_Save,
														  My.Resources.Common_Warning_UnrestrictedRemark_Title,
														  My.Resources.WarningRemark,
														  Nothing)

		Dim warningResult As DialogResult = frmWarningDialog.ShowDialog(Me)
		frmWarningDialog.Dispose()
		Return warningResult
	End Function

#End Region

#Region "Documentation"

	''' <summary>
	''' Performes a merge of the changes from database and the changes from the user and applies the results to the UI
	''' </summary>
	''' <param name="databaseChangedProperties">The changes from the database that should be inserted according to the user's answers in the remark comparer UI</param>
	Private Sub UpdateUiWithDatabaseChanges(databaseChangedProperties As RemarkPropertyCollection, databaseObject As MobileRemark)
		If InvokeRequired Then
			Invoke(New Action(Of RemarkPropertyCollection, MobileRemark)(AddressOf UpdateUiWithDatabaseChanges), databaseChangedProperties, databaseObject)
			Return
		End If

		For Each prop In databaseChangedProperties
			Select Case prop
				' For every property the update method has to be called to set the database version in the UI
				Case RemarkProperty.StartTime
					UpdateStartTime(databaseObject.StartTime)
				Case RemarkProperty.EndTime
					UpdateEndTime(databaseObject.EndTime)
				Case RemarkProperty.TimeSpecification
					UpdateTimeSpecification(databaseObject.TimeSpecification)
				Case RemarkProperty.Reason
					UpdateReason(databaseObject.Reason)
				Case RemarkProperty.ContentType
					UpdateRemarkContentType(databaseObject.ContentType)
				Case RemarkProperty.Message
					UpdateMessage(databaseObject.Message)
				Case RemarkProperty.ShowStartTime
					UpdateShowStartTime(databaseObject.ShowStartTime)
				Case RemarkProperty.ShowEndTime
					UpdateShowEndTime(databaseObject.ShowEndTime)
				Case RemarkProperty.StatusUpdate
					UpdateStatusUpdates(databaseObject.StatusUpdates)
				Case RemarkProperty.ResolveMessage
					UpdateResolveMessage(databaseObject.ResolveMessage)
				Case RemarkProperty.Categories
					UpdateCategories(databaseObject.Categories)
				Case RemarkProperty.RegistrationOptions
					UpdateRegistrationOptions(databaseObject.RegistrationOptions)
				Case RemarkProperty.Enabled
					UpdateRemarkEnabled(databaseObject.Enabled)
				Case RemarkProperty.IncludeInWebOutput
					UpdateIncludeInWebOutput(databaseObject.IncludeInWebOutput)
				Case RemarkProperty.ExternalId
					UpdateExternalId(databaseObject.ExternalId)
				Case RemarkProperty.Origin
					UpdateOrigin(databaseObject.Origin)
				Case RemarkProperty.Tags
					UpdateRemarkTags(databaseObject.Tags)
				Case RemarkProperty.Notice
					UpdateNotice(databaseObject.Notice)
				Case RemarkProperty.LastPublicationDate
					UpdateLastPublicationDate(databaseObject.LastPublicationDate)
				Case RemarkProperty.AvailableCultures
					UpdateAvailableCultures(databaseObject.Reason.AvailableCultures)
				Case RemarkProperty.Type
					_remark.Type = databaseObject.Type
				Case RemarkProperty.RequiredConfirmation
					' Not edited in the form; it is kept on the remark and shown by the impact chart.
					_remark.RequiredConfirmation = databaseObject.RequiredConfirmation
					UpdateRemarkImpactChart(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.Impact?.RemarkImpact, _remark.GetReadingConfirmationCountState(Date.Now))
				Case Else
					Throw New NotImplementedException(prop.ToString)
			End Select
		Next

		' The modification date and modifier always take the database values after a merge,
		' whatever properties were selected.
		UpdateModificationDate(databaseObject.ModificationDate)
		UpdateRemarkModifier(databaseObject.ModifiedBy)

		ShowCalloutProvider(My.Resources.Common_DataRefreshed, My.Resources.Common_RemarkLoadedModifiedPropertiesFromDatabase, "", Nothing, False, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Performes async query of the impact and shows loading circles.
	''' </summary>
	Private Sub RefreshImpactAsync()
		arbRemarkImpactRefresh.StartLoading()
		bclRemarkImpact.ChartLegend = My.Resources.RefreshingImpact

		arbStatusUpdateImpactRefresh.StartLoading()
		bclStatusUpdateImpact.ChartLegend = My.Resources.RefreshingImpact

		arbResolveMessageImpactRefresh.StartLoading()
		bclResolveMessageImpact.ChartLegend = My.Resources.RefreshingImpact

		Dim caller = New Func(Of Boolean)(AddressOf RefreshImpact)
		' Delegate BeginInvoke relies on .NET Framework remoting, and RefreshImpactCallback
		' runs on a thread-pool thread.
		caller.BeginInvoke(AddressOf RefreshImpactCallback, Nothing)
	End Sub

	''' <summary>
	''' Refreshes the impact by querying from database.
	''' </summary>
	''' <returns>True when impact data has changed, otherwise False.</returns>
	Private Function RefreshImpact() As Boolean
		' A call within _impactRefreshTimeout of the previous one skips the query and also
		' moves the timestamp, so steady calls keep postponing the next query.
		If DateTime.UtcNow - _lastServiceCheck < _impactRefreshTimeout Then
			_lastServiceCheck = DateTime.UtcNow
			Threading.Thread.Sleep(200)
			Return False
		End If

		_lastServiceCheck = DateTime.UtcNow
		Dim result = CountService.GetImpacts(New List(Of IReadingConfirmationRemark) From {_remark}, Impacts.GetReadingConfirmationUrl(_remark.RemarkGroup))
		Return _remark.UpdateImpact(result.TryGetValue(_remark.Id))
	End Function

	''' <summary>
	''' Shows charts with impact or sets ErrorDialog. 
	''' </summary>
	''' <param name="ar">The async result</param>
	Private Sub RefreshImpactCallback(ar As IAsyncResult)
		Try
			' EndInvoke rethrows any exception raised in RefreshImpact, which lands in the
			' catch below.
			CType(CType(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of Boolean)).EndInvoke(ar)
			' The form may have been closed while the query ran, and Invoke needs a window
			' handle.
			If Not IsHandleCreated Then Return

			' A one-element array holding Nothing passes a null exception, which means
			' success.
			Invoke(New Action(Of Exception)(AddressOf RefreshImpactCompleted), New Object(0) {})
		Catch ex As Exception
			Logger.Instance.Log(ex, "F867")
			If Not IsHandleCreated Then Return

			Invoke(New Action(Of Exception)(AddressOf RefreshImpactCompleted), ex)
		End Try
	End Sub

	Private Sub RefreshImpactCompleted(ex As Exception)
		' On failure the charts still stop loading and show the stored impact, and
		' ImpactRefreshed stays unchanged.
		If ex IsNot Nothing Then
			UpdateImpactCharts()
			Return
		End If

		ImpactRefreshed = True
		UpdateImpactCharts()
	End Sub

	Private Sub UpdateImpactCharts()
		arbRemarkImpactRefresh.EndLoading()
		arbStatusUpdateImpactRefresh.EndLoading()
		arbResolveMessageImpactRefresh.EndLoading()

		' A remark without impact data shows a default impact.
		Dim remarkImpact As Impact = If(_remark.Impact?.RemarkImpact, Impact.CreateDefaultImpact())
		bclRemarkImpact.ChartLegend = remarkImpact.ToLongValueString(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.GetReadingConfirmationCountState(Date.Now))
		bclRemarkImpact.Values = BarChart.CreateChartEntries(remarkImpact, _remark.RequiredConfirmation)

		' The resolve message and status update charts only get values when IsPublishedOnce
		' holds for _lastPublicationDate.
		If _remark.ResolveMessage IsNot Nothing AndAlso
			_remark.ResolveMessage.IsPublishedOnce(_lastPublicationDate) Then
			Dim resolveMessageImpact As Impact = If(_remark.Impact?.ResolveMessageImpact, Impact.CreateDefaultImpact())
			bclResolveMessageImpact.ChartLegend = resolveMessageImpact.ToLongValueString(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.GetReadingConfirmationCountState(Date.Now))
			bclResolveMessageImpact.Values = BarChart.CreateChartEntries(resolveMessageImpact, _remark.RequiredConfirmation)
		End If

		If Not _remark.StatusUpdates.Any(Function(pair) pair.Value.IsPublishedOnce(_lastPublicationDate)) Then
			'no status updates published
			Return
		End If

		UpdateStatusUpdateImpactChart()
	End Sub

	Private Function HasVisibleRestrictionsTab() As Boolean
		' This is called from SaveRemark on the worker thread.
		If InvokeRequired Then Return CType(Invoke(New Func(Of Boolean)(AddressOf HasVisibleRestrictionsTab)), Boolean)
		Return tbcSettingsTabs.IsTabVisible(tabCategories) OrElse
			tbcSettingsTabs.IsTabVisible(tabRegistrationOptions)
	End Function

	''' <summary>
	''' Saves the column settings of the data grid views.
	''' </summary>
	Private Sub SaveColumnSettings()
		dgvStatusUpdates.TransferColumnSettings(My.Settings.MobileRemarkStatusUpdateColumnSettings)
		dgvCategories.TransferColumnSettings(My.Settings.MobileRemarkCategoryColumnSettings)
		dgvRegistrationOptions.TransferColumnSettings(My.Settings.MobileRemarkRegistrationOptionColumnSettings)

		' A failed settings write is only logged and does not propagate.
		Try
			My.Settings.Save()
		Catch ex As Exception
			Logger.Instance.Log(ex, "B80B")
		End Try
	End Sub

#End Region

End Class
