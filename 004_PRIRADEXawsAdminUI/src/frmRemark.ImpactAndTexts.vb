' Drives the impact, text and variable parts of the remark editor. An impact refresh runs as a
' `Func(Of Boolean)` on another thread. `RefreshImpactCallback` ends that call and marshals the
' outcome onto the UI thread through `Invoke`. `RefreshImpactCompleted` then redraws the charts
' from `_remark`. The text and variable dialogs work on a copy of `_remark` with pending UI edits
' committed, and their results go only to the translation fields and editor controls.
' `AvailableCultures`, `_currentCulture` and `_lastPublicationDate` are shared with the rest of
' the form.
Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

Partial Friend Class frmRemark
    Inherits System.Windows.Forms.Form

#Region "Structures"
    ''' <summary>
    ''' The `Nullable` `SaveMode` keeps "no option chosen" apart from every value of the
    ''' enumeration.
    ''' </summary>
    Private Structure SaveRemovedRemarkResult
        Public Property Confirmed As Boolean
        Public Property SaveMode As frmSaveRemovedRemark.SaveOption?
    End Structure

    Private Structure RemarkComparerResult
        Public Property Confirmed As Boolean
        Public Property SaveMode As frmRemarkComparer.SaveOption?
        ''' <summary>
        ''' Used alongside `SaveMode` when a comparison dialog reports which remark properties to
        ''' carry over.
        ''' </summary>
        Public Property PropertiesToMerge As RemarkPropertyCollection
    End Structure
#End Region

#Region "Attributes"

#Region "Thread safe attributes"
#End Region

#End Region

#Region "Methods"

#Region "Callbacks"
    ''' <summary>
    ''' Completion callback for an asynchronous impact refresh. The delegate is recovered from the
    ''' `AsyncResult` so `EndInvoke` can be called on it. `EndInvoke` rethrows any exception from
    ''' the refresh, so failures arrive in the `Catch`. The Boolean result is not read: any normal
    ''' completion counts as success.
    ''' </summary>
    Private Sub RefreshImpactCallback(ar As IAsyncResult)
        Try
            Dim result = DirectCast(DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of Boolean)).EndInvoke(ar)
            ' `Invoke` needs a window handle, so once the form has no handle nothing is marshalled
            ' and the charts are left alone.
            If Me.IsHandleCreated Then
                Dim d As New Action(Of Exception)(AddressOf RefreshImpactCompleted)
                Me.Invoke(d, New Object() {Nothing})
            End If
        Catch ex As Exception
            ' After logging, the exception is still passed on so the charts leave their loading
            ' state.
            Logger.Instance.Log(ex, "C8A0")
            If Me.IsHandleCreated Then
                Dim d As New Action(Of Exception)(AddressOf RefreshImpactCompleted)
                Me.Invoke(d, New Object() {ex})
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. `ImpactRefreshed` is set only when no exception occurred, but the
    ''' charts are redrawn in both cases so the refresh buttons stop loading.
    ''' </summary>
    Private Sub RefreshImpactCompleted(ex As Exception)
        If ex Is Nothing Then
            Me.ImpactRefreshed = True
            Me.UpdateImpactCharts()
        Else
            Me.UpdateImpactCharts()
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Ends loading on all four refresh buttons first. It then always fills the remark chart. The
    ''' resolve message, warning and status update charts are filled only for content published at
    ''' least once relative to `_lastPublicationDate`; otherwise they keep their previous values.
    ''' </summary>
    Private Sub UpdateImpactCharts()

        Me.arbRemarkImpactRefresh.EndLoading()
        Me.arbWarningImpactRefresh.EndLoading()
        Me.arbStatusUpdateImpactRefresh.EndLoading()
        Me.arbResolveMessageImpactRefresh.EndLoading()

        ' Falls back to a default impact when either `_remark.Impact` or its `RemarkImpact` is
        ' `Nothing`, so the chart always has data.
        Dim remarkImpact As Impact = If(_remark.Impact?.RemarkImpact, Impact.CreateDefaultImpact)


        ' The reading confirmation state is evaluated against `DateTime.Now`, so the legend can
        ' differ between two refreshes of the same data.
        Me.bclRemarkImpact.ChartLegend = remarkImpact.ToLongValueString(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.GetReadingConfirmationCountState(DateTime.Now))
        Me.bclRemarkImpact.Values = BarChart.CreateChartEntries(remarkImpact, _remark.RequiredConfirmation)



        If _remark.ResolveMessage IsNot Nothing AndAlso _remark.ResolveMessage.IsPublishedOnce(_lastPublicationDate) Then
            Dim resolveMessageImpact As Impact = If(_remark.Impact?.ResolveMessageImpact, Impact.CreateDefaultImpact)
            Me.bclResolveMessageImpact.ChartLegend = resolveMessageImpact.ToLongValueString(_remark.RequiredConfirmation, _remark.IsRemarkPublishedOnce, _remark.GetReadingConfirmationCountState(DateTime.Now))
            Me.bclResolveMessageImpact.Values = BarChart.CreateChartEntries(resolveMessageImpact, _remark.RequiredConfirmation)
        End If

        ' One published warning is enough to redraw the warning chart.
        If _remark.Warnings.Any(Function(pair) pair.Value.IsPublishedOnce(_lastPublicationDate)) Then
            Me.UpdateWarningImpactChart()
        End If
        If _remark.StatusUpdates.Any(Function(pair) pair.Value.IsPublishedOnce(_lastPublicationDate)) Then
            Me.UpdateStatusUpdateImpactChart()
        End If
    End Sub

    ''' <summary>
    ''' Opens the text selector for one fragment and merges the chosen texts into that fragment's
    ''' translations. The selector gets a copy of the remark with the UI edits committed, so it sees
    ''' unsaved changes while `_remark` stays untouched. When a template is loaded, a template copy
    ''' carrying that remark copy is passed instead.
    ''' </summary>
    Private Sub ApplyText(fragment As TextFragment)
        UpdateCurrentTranslations(Nothing, False)
        Dim currentRemark As Remark = _remark.Copy()
        CommitUiChangesToRemark(currentRemark)
        Dim remarkTemplateCopy As RemarkTemplate = Nothing
        If _currentRemarkTemplate IsNot Nothing Then
            remarkTemplateCopy = DirectCast(_currentRemarkTemplate.Copy, RemarkTemplate)
            remarkTemplateCopy.Remark = currentRemark
        End If

        Dim targetMultilingualString As MultilingualString
        Select Case fragment
            Case TextFragment.RemarkReason
                targetMultilingualString = Me._currentReason
            Case TextFragment.RemarkMessage
                targetMultilingualString = Me._currentMessage
            Case TextFragment.ResolveMessageMessage
                targetMultilingualString = Me._currentResolveMessageMessage
            Case Else
                ' Only the reason, message and resolve message fragments can be filled from the
                ' selector.
                Throw New ArgumentException("Unexpected text fragment (4C03)")
        End Select

        Dim frm As frmTextSelector
        If remarkTemplateCopy IsNot Nothing Then
            ' The reason only offers reason texts; the message fragments are offered every
            ' fragment type.
            frm = New frmTextSelector(remarkTemplateCopy, fragment, If(fragment = TextFragment.RemarkReason, TextFragment.RemarkReason, TextFragment.All))
        Else
            frm = New frmTextSelector(currentRemark, fragment, If(fragment = TextFragment.RemarkReason, TextFragment.RemarkReason, TextFragment.All))
        End If

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The default text is replaced only when overwriting is requested or the current
            ' default is blank, and never by a blank value. For example, a blank default with
            ' selected text "A" becomes "A" even without overwrite.
            If frm.OverwriteExistingTranslations OrElse String.IsNullOrWhiteSpace(targetMultilingualString.Default) Then
                If Not String.IsNullOrWhiteSpace(frm.MultilingualString.Default) Then
                    targetMultilingualString.[Default] = frm.MultilingualString.Default
                End If
            End If
            For Each localization In frm.MultilingualString.Localizations
                ' A language the form does not offer yet is added before its text is merged.
                If Not AvailableCultures.Any(Function(availableCulture) availableCulture.Equals(localization.Key)) Then
                    AddLanguage(localization.Key)
                    UpdateCurrentTranslations(localization.Key, True)
                End If
                ' Each language is written when overwriting, when the target lacks that language,
                ' or when its text is blank.
                If frm.OverwriteExistingTranslations OrElse Not targetMultilingualString.Localizations.ContainsKey(localization.Key) OrElse String.IsNullOrWhiteSpace(targetMultilingualString.Localizations(localization.Key).Value) Then
                    targetMultilingualString.Localizations(localization.Key) = localization.Value
                End If
            Next
            ' After the merge the editor for the fragment is reloaded directly, because its
            ' control still shows the old text for the current culture.
            ChangeLanguage(_currentCulture, False)

            Select Case fragment
                Case TextFragment.RemarkReason
                    txtReason.Text = targetMultilingualString.GetLocalization(_currentCulture)
                Case TextFragment.RemarkMessage
                    rtbMessage.SetContent(targetMultilingualString.GetLocalization(_currentCulture))
                Case TextFragment.ResolveMessageMessage
                    rtbResolveMessage.SetContent(targetMultilingualString.GetLocalization(_currentCulture))
                Case Else
                    Throw New ArgumentException("Unexpected text fragment (24BD)")
            End Select


        End If
    End Sub

    ''' <summary>
    ''' When called from a worker thread, it re-enters itself through `Invoke` so the tab state is
    ''' read on the UI thread. It returns `True` if any of the five restriction tabs is shown.
    ''' </summary>
    Private Function HasVisibleRestrictionsTab() As Boolean
        If Me.InvokeRequired Then
            Return CBool(Me.Invoke(New Func(Of Boolean)(AddressOf HasVisibleRestrictionsTab)))

        Else
            Return tbcSettingsTabs.IsTabVisible(tabApplications) OrElse tbcSettingsTabs.IsTabVisible(tabDirectoryServiceAttributes) OrElse tbcSettingsTabs.IsTabVisible(tabDirectoryServiceObjects) OrElse tbcSettingsTabs.IsTabVisible(tabNetwork) OrElse tbcSettingsTabs.IsTabVisible(tabRegistry)
        End If
    End Function

    ''' <summary>
    ''' Inserts a date/time variable into the message or resolve message editor. The dialog's
    ''' default date is the remark start for the message and the current end for the resolve
    ''' message. For any other fragment the default is `DateTime.MinValue`, and the dialog result is
    ''' inserted nowhere.
    ''' </summary>
    Private Sub AddVariable(ByVal fragment As TextFragment)

        Dim currentRemark As Remark = _remark.Copy
        CommitUiChangesToRemark(currentRemark)

        Dim defaultDate As DateTime
        Select Case fragment
            Case TextFragment.RemarkMessage
                defaultDate = currentRemark.StartTime
            Case TextFragment.ResolveMessageMessage
                defaultDate = currentRemark.CurrentEndTime
            Case Else
                defaultDate = DateTime.MinValue
        End Select

        Dim frm As New frmDateTimeVariable(RemarkGroupType.Default, currentRemark.StartTime, currentRemark.EndTime, currentRemark.CurrentEndTime, defaultDate)

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Select Case fragment
                ' The variable is stored with its text resolved against the committed copy's
                ' times, formatted by `ToLiteralDateTime`.
                Case TextFragment.RemarkMessage : rtbMessage.AddVariable(frm.Variable, VariableResolver.Resolve(frm.Variable, True, frm.Variable.ToString, currentRemark.StartTime, currentRemark.EndTime, currentRemark.CurrentEndTime, defaultDate, AddressOf ExtensionMethods.ToLiteralDateTime))
                Case TextFragment.ResolveMessageMessage
                    rtbResolveMessage.AddVariable(frm.Variable, VariableResolver.Resolve(frm.Variable, True, frm.Variable.ToString, currentRemark.StartTime, currentRemark.EndTime, currentRemark.CurrentEndTime, defaultDate, AddressOf ExtensionMethods.ToLiteralDateTime))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Dispatches by variable type; only `DateTime` variables have an editor, and other types are
    ''' ignored.
    ''' </summary>
    Private Sub EditVariable(fragment As TextFragment, variableToEdit As Variable, isValid As Boolean)
        Select Case variableToEdit.Type
            Case VariableType.DateTime
                EditDateTimeVariable(fragment, DirectCast(variableToEdit, DateTimeVariable), isValid)
        End Select
    End Sub

    ''' <summary>
    ''' Follows the same steps as `AddVariable`, but the dialog opens on the existing variable and
    ''' its validity flag. The edited variable then replaces the old one in the editor.
    ''' </summary>
    Private Sub EditDateTimeVariable(fragment As TextFragment, variable As DateTimeVariable, isValid As Boolean)

        Dim currentRemark As Remark = _remark.Copy
        CommitUiChangesToRemark(currentRemark)

        Dim defaultDate As DateTime
        Select Case fragment
            Case TextFragment.RemarkMessage
                defaultDate = currentRemark.StartTime
            Case TextFragment.ResolveMessageMessage
                defaultDate = currentRemark.CurrentEndTime
            Case Else
                defaultDate = DateTime.MinValue
        End Select

        Dim frm As New frmDateTimeVariable(RemarkGroupType.Default, variable, isValid, currentRemark.StartTime, currentRemark.EndTime, currentRemark.CurrentEndTime, defaultDate)

        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Select Case fragment
                Case TextFragment.RemarkMessage : rtbMessage.EditVariable(frm.Variable, VariableResolver.Resolve(frm.Variable, True, frm.Variable.ToString, currentRemark.StartTime, currentRemark.EndTime, currentRemark.CurrentEndTime, defaultDate, AddressOf ExtensionMethods.ToLiteralDateTime))
                Case TextFragment.ResolveMessageMessage
                    rtbResolveMessage.EditVariable(frm.Variable, VariableResolver.Resolve(frm.Variable, True, frm.Variable.ToString, currentRemark.StartTime, currentRemark.EndTime, currentRemark.CurrentEndTime, defaultDate, AddressOf ExtensionMethods.ToLiteralDateTime))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the shown variable texts in both editors and in the status update and warning
    ''' lists for the current culture. This keeps them in step after times change.
    ''' </summary>
    Private Sub UpdateVariableValues()
        rtbMessage.UpdateVariableValues()
        rtbResolveMessage.UpdateVariableValues()
        RefreshStatusUpdateListMessages(_currentCulture)
        RefreshWarningListMessages(_currentCulture)
    End Sub

    ''' <summary>
    ''' When the resolve message tab is visible and a resolve message start time is set, that time
    ''' is the effective end. Otherwise the end time picker is used.
    ''' </summary>
    Private Function GetRemarkCurrentEndTime() As DateTime
        If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then
            Dim remarkFinalEndTime = GetCurrentResolveMessageStartTime()
            Return If(remarkFinalEndTime.HasValue, remarkFinalEndTime.Value, dtpEndTime.Value)
        Else
            Return dtpEndTime.Value
        End If
    End Function

    ''' <summary>
    ''' A form-level countdown override is shown in bold. Without one, the group's value appears in
    ''' regular font, or a not-available text when the remark has no group.
    ''' </summary>
    Private Sub RefreshFullscreenSettings()
        If Me._fullscreenCountdown.HasValue Then
            Me.lnkFullscreenSettings.Text = String.Format(My.Resources.frmRemark_Appearance_FullscreenSettings, Me._fullscreenCountdown.Value.GetDurationCaption())
            ' A new `Font` is built from the current one on each call, changing only the style.
            Me.lnkFullscreenSettings.Font = New Drawing.Font(Me.lnkFullscreenSettings.Font, FontStyle.Bold)
        Else
            If Me._remark.RemarkGroup Is Nothing Then
                Me.lnkFullscreenSettings.Text = String.Format(My.Resources.frmRemark_Appearance_FullscreenSettings, My.Resources.Common_NotAvailable)
            Else
                Me.lnkFullscreenSettings.Text = String.Format(My.Resources.frmRemark_Appearance_FullscreenSettings, Me._remark.RemarkGroup.FullscreenCountdown.GetDurationCaption())
            End If
            Me.lnkFullscreenSettings.Font = New Drawing.Font(Me.lnkFullscreenSettings.Font, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the fullscreen link: an insertion duration override is bold,
    ''' otherwise the group value or a not-available text appears in regular font.
    ''' </summary>
    Private Sub RefreshInsertionSettings()
        If Me._insertionDuration.HasValue Then
            Me.lnkInsertionSettings.Text = String.Format(My.Resources.frmRemark_Appearance_InsertionSettings, Me._insertionDuration.Value.GetCaption())
            Me.lnkInsertionSettings.Font = New Drawing.Font(Me.lnkInsertionSettings.Font, FontStyle.Bold)
        Else
            If Me._remark.RemarkGroup Is Nothing Then
                Me.lnkInsertionSettings.Text = String.Format(My.Resources.frmRemark_Appearance_InsertionSettings, My.Resources.Common_NotAvailable)
            Else
                Me.lnkInsertionSettings.Text = String.Format(My.Resources.frmRemark_Appearance_InsertionSettings, Me._remark.RemarkGroup.InsertionDuration.GetCaption())
            End If
            Me.lnkInsertionSettings.Font = New Drawing.Font(Me.lnkInsertionSettings.Font, FontStyle.Regular)
        End If
    End Sub


#End Region

End Class
