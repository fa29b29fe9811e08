''' <summary>
''' A user control for editing a remark template, which holds a key, a name, a notice and a desktop
''' remark and/or a mobile remark. Assigning Template or the Initial* properties puts working
''' remarks into _remark and _mobileRemark, and UpdateRemarkValues and UpdateMobileRemarkValues
''' refresh the summary labels and switch each tab control between its add page and its edit page.
''' The link handlers open frmRemark or frmMobileRemark and pass them a snapshot from
''' GetCurrentTemplate that reflects unsaved input. The host calls IsValidUserInput,
''' CheckForModifications and UpdateTemplateChanges to validate the input, detect unsaved edits and
''' write the input back into the template.
''' </summary>
Public Class uclRemarkTemplateEditor

#Region " Fields "

    ''' <summary>
    ''' Working desktop remark that the dialogs and the remove and copy links replace; the Initial*
    ''' fields keep what the caller passed so CheckForModifications can compare against it when no
    ''' template is set.
    ''' </summary>
    Private _remark As Core.Remark
    Private _initialRemark As Core.Remark
    Private _mobileRemark As Core.MobileRemark
    Private _initialMobileRemark As Core.MobileRemark
    Private _template As Core.RemarkTemplate
    ''' <summary>
    ''' Set once per instance in the constructor; for a new template CheckForModifications uses it
    ''' as the baseline for txtKey.
    ''' </summary>
    Private _generatedKey As String

#End Region

#Region " Properties "

    Public Property InitialRemark As Core.Remark
        Get
            Return _initialRemark
        End Get
        Set(value As Core.Remark)
            ' Assigning Nothing keeps the earlier initial and working remarks but still refreshes
            ' the labels.
            If value IsNot Nothing Then
                _initialRemark = value
                ' Later edits go to the object returned by Clone, and CheckForModifications
                ' compares that object to the initial one with Equals.
                _remark = _initialRemark.Clone()
            End If

            UpdateRemarkValues()
        End Set
    End Property

    Public Property InitialMobileRemark As Core.MobileRemark
        Get
            Return _initialMobileRemark
        End Get
        Set(value As Core.MobileRemark)
            If value IsNot Nothing Then
                _initialMobileRemark = value
                _mobileRemark = _initialMobileRemark.Clone()
            End If

            UpdateMobileRemarkValues()
        End Set
    End Property

    Public Property Template() As Core.RemarkTemplate
        Get
            Return _template
        End Get
        Set(value As Core.RemarkTemplate)
            ' With Nothing the template is cleared, but UpdateTemplateValues does nothing, so the
            ' text boxes and working remarks keep their current content.
            _template = value
            UpdateTemplateValues()
        End Set
    End Property

    Public ReadOnly Property IsDesktopRemarkRemoved As Boolean
        Get
            ' True only when the loaded template has a desktop remark and the working copy is now
            ' Nothing; with no template the ?. yields Nothing and the result is False.
            Return _template?.Remark IsNot Nothing AndAlso _remark Is Nothing
        End Get
    End Property

    Public ReadOnly Property IsMobileRemarkRemoved As Boolean
        Get
            Return _template?.MobileRemark IsNot Nothing AndAlso _mobileRemark Is Nothing
        End Get
    End Property

#End Region

#Region " Constructor "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' No template has been assigned yet during construction, so the generated key stays in
        ' txtKey until the Template setter overwrites it.
        _generatedKey = Core.RemarkTemplate.GenerateKey()

        If _template Is Nothing Then
            txtKey.Text = _generatedKey
        Else
            txtKey.Text = _template.Key
        End If

        If _remark Is Nothing Then
            tbcRemark.SelectTab(tabAddRemark)
        End If

        If _mobileRemark Is Nothing Then
            tbcMobileRemark.SelectTab(tabAddMobileRemark)
        End If
    End Sub
#End Region

#Region " Methods "

    Public Function IsValidUserInput(cp As Utils.UI.Forms.CalloutProvider) As Boolean
        Dim message As String

        ' The checks run in order (empty key, rejected key, empty name, no remark at all), and the
        ' first one that fails returns False, so at most one error mark is shown at a time.
        errProvider.Clear()

        If txtKey.Text.Trim.Length = 0 Then
            txtKey.Select()
            ' TrimEnd drops the trailing colon of the label caption so it reads cleanly inside the
            ' message.
            message = String.Format(My.Resources.Common_RequiredField, lblKey.Text.TrimEnd(":"c))
            errProvider.SetError(lblKey, message)
            cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        ElseIf Core.RemarkTemplates.CheckRemarkTemplateKey(txtKey.Text.Trim, _template) = True Then
            txtKey.Select()
            message = My.Resources.frmRemarkTemplate_IsValidUserInput_ErrorInvalidKey
            errProvider.SetError(lblKey, message)
            cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
            Return False
        ElseIf txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            message = String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c))
            errProvider.SetError(lblName, message)
            cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        ElseIf _remark Is Nothing AndAlso _mobileRemark Is Nothing Then
            lnkEditRemark.Select()
            message = String.Format(My.Resources.frmRemarkTemplate_NoRemark, lblRemark.Text.TrimEnd(":"c))
            errProvider.SetError(lblRemark, message)
            errProvider.SetError(lblMobileRemark, message)
            cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True at the first difference found. A new template is compared against the generated
    ''' key, an empty name and notice, and the initial remarks; an existing template is compared
    ''' against its own stored values.
    ''' </summary>
    Public Function CheckForModifications() As Boolean
        If _template Is Nothing Then
            If txtKey.Text.Trim <> _generatedKey Then
                Return True
            ElseIf String.IsNullOrEmpty(txtName.Text.Trim) = False Then
                Return True
            ElseIf String.IsNullOrEmpty(txtNotice.Text.Trim) = False Then
                Return True
            ElseIf _initialRemark Is Nothing AndAlso _remark IsNot Nothing Then
                Return True
            ElseIf _initialRemark IsNot Nothing AndAlso (_remark Is Nothing OrElse _initialRemark.Equals(_remark) = False) Then
                Return True
            ElseIf _initialMobileRemark Is Nothing AndAlso _mobileRemark IsNot Nothing Then
                Return True
            ElseIf _initialMobileRemark IsNot Nothing AndAlso _initialMobileRemark.Equals(_mobileRemark) = False Then
                Return True
            End If
        Else
            If txtKey.Text.Trim <> _template.Key Then
                Return True
            ElseIf txtName.Text.Trim <> _template.Name Then
                Return True
            ElseIf txtNotice.Text.Trim <> _template.Notice Then
                Return True
            ElseIf _template.Remark Is Nothing AndAlso _remark IsNot Nothing Then
                Return True
            ElseIf _template.Remark IsNot Nothing AndAlso _template.Remark.Equals(_remark) = False Then
                Return True
            ElseIf _template.MobileRemark Is Nothing AndAlso _mobileRemark IsNot Nothing Then
                Return True
            ElseIf _template.MobileRemark IsNot Nothing AndAlso _template.MobileRemark.Equals(_mobileRemark) = False Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' For a new template this creates one with a fresh Guid and the trimmed key; after this call
    ''' _template is set, so later calls compare against it and update it in place.
    ''' </summary>
    Public Sub UpdateTemplateChanges()
        If _template Is Nothing Then
            _template = Core.RemarkTemplate.CreateTemplate(Guid.NewGuid(), txtKey.Text.Trim)
        End If

        UpdateTemplateChanges(_template)
    End Sub

#End Region

#Region " Helper Methods "

    Private Sub UpdateTemplateValues()
        If _template IsNot Nothing Then
            txtKey.Text = _template.Key
            txtName.Text = _template.Name
            txtNotice.Text = _template.Notice
            ' When the template lacks a remark, ?. leaves the working copy Nothing, and the
            ' refresh below selects the add page.
            _remark = _template.Remark?.Clone()
            _mobileRemark = _template.MobileRemark?.Clone()

            UpdateRemarkValues()
            UpdateMobileRemarkValues()
        End If
    End Sub

    Private Sub UpdateRemarkValues()
        If _remark IsNot Nothing Then
            tbcRemark.SelectTab(tabEditRemark)

            If _remark.Type = Core.RemarkType.ApplicationSpecific Then
                ' Shows applications and application groups together, e.g. 2 applications and 1
                ' group display as 3.
                lblRemarkApplications.Text = (_remark.Applications.Count + _remark.ApplicationGroups.Count).ToString()
                lblRemarkApplicationsCaption.Visible = True
                lblRemarkApplications.Visible = True
            Else
                lblRemarkApplicationsCaption.Visible = False
                lblRemarkApplications.Visible = False
            End If

            lblRemarkType.Text = _remark.Type.GetTypeImage.ToolTip
            lblRemarkReason.Text = If(String.IsNullOrWhiteSpace(_remark.Reason.Default), My.Resources.Common_NotAvailable, _remark.Reason.Default)
            ' The duration is the TimeSpan from StartTime to CurrentEndTime, turned into text by
            ' the helper.
            lblRemarkDuration.Text = Helper.GenerateDurationString(_remark.CurrentEndTime - _remark.StartTime)
            lblRemarkPresentationType.Text = _remark.PresentationType.GetTypeImage.ToolTip
            lblRemarkWarnings.Text = _remark.Warnings.Count.ToString()
            lblRemarkStatusUpdates.Text = _remark.StatusUpdates.Count.ToString()
            lblRemarkResolveMessage.Text = If(_remark.ResolveMessage IsNot Nothing, My.Resources.Common_Yes, My.Resources.Common_No)
            lblEmailRecipients.Text = _remark.EmailRecipients.Count.ToString()
            lblRemarkRestrictionsNetwork.Text = _remark.NetworkRestrictions.Count.ToString()
            lblRemarkRestrictionsDirectoryServiceObjects.Text = _remark.DirectoryServiceObjectRestrictions.Count.ToString()
            lblRemarkRestrictionsDirectoryServiceAttributes.Text = _remark.DirectoryServiceAttributeRestrictions.Count.ToString()
            lblRemarkRestrictionsRegistry.Text = _remark.RegistryRestrictions.Count.ToString()
        Else
            tbcRemark.SelectTab(tabAddRemark)
        End If

        ' The copy link is offered only while there is a desktop remark to convert into a mobile
        ' one.
        lnkCopyDesktopRemark.Visible = _remark IsNot Nothing
    End Sub

    Private Sub UpdateMobileRemarkValues()
        If _mobileRemark IsNot Nothing Then
            tbcMobileRemark.SelectTab(tabEditMobileRemark)

            lblMobileRemarkType.Text = _mobileRemark.Type.GetTypeImage.ToolTip
            lblMobileRemarkReason.Text = If(String.IsNullOrWhiteSpace(_mobileRemark.Reason.Default), My.Resources.Common_NotAvailable, _mobileRemark.Reason.Default)
            lblMobileRemarkDuration.Text = Helper.GenerateDurationString(_mobileRemark.CurrentEndTime - _mobileRemark.StartTime)
            lblMobileRemarkStatusUpdates.Text = _mobileRemark.StatusUpdates.Count.ToString
            lblMobileRemarkResolveMessage.Text = If(_mobileRemark.ResolveMessage IsNot Nothing, My.Resources.Common_Yes, My.Resources.Common_No)
            lblMobileRemarkRestrictionsRegistrationOptions.Text = _mobileRemark.RegistrationOptions.Count.ToString
            lblMobileRemarkRestrictionsCategories.Text = _mobileRemark.Categories.Count.ToString
        Else
            tbcMobileRemark.SelectTab(tabAddMobileRemark)
        End If

        lnkCopyMobileRemark.Visible = _mobileRemark IsNot Nothing
    End Sub

    ''' <summary>
    ''' Writes the trimmed text and the working remarks into the given template; the same code fills
    ''' both the real template and the dialog snapshots.
    ''' </summary>
    Private Sub UpdateTemplateChanges(currentTemplate As Core.RemarkTemplate)
        currentTemplate.Key = txtKey.Text.Trim
        currentTemplate.Name = txtName.Text.Trim
        currentTemplate.Notice = txtNotice.Text.Trim
        currentTemplate.Remark = _remark
        currentTemplate.MobileRemark = _mobileRemark
    End Sub

    ''' <summary>
    ''' Returns True when the dialog closed with OK or Ignore, both of which take form.Remark as the
    ''' new working remark; the copy handlers rely on False to discard a converted remark.
    ''' </summary>
    Private Function EditRemark() As Boolean
        Using form As New frmRemark(_remark, RemarkEditOptions.IsTemplateEdit)
            form.CurrentTemplate = GetCurrentTemplate()
            form.ShowDialog(Me)

            If form.DialogResult = System.Windows.Forms.DialogResult.OK OrElse form.DialogResult = System.Windows.Forms.DialogResult.Ignore Then
                _remark = form.Remark
                UpdateRemarkValues()

                Return True
            End If
        End Using

        Return False
    End Function

    Private Function EditMobileRemark() As Boolean
        Using form As New frmMobileRemark(_mobileRemark, RemarkEditOptions.IsTemplateEdit)
            form.CurrentTemplate = GetCurrentTemplate()
            form.ShowDialog(Me)

            If form.DialogResult = System.Windows.Forms.DialogResult.OK OrElse form.DialogResult = System.Windows.Forms.DialogResult.Ignore Then
                _mobileRemark = form.Remark
                UpdateMobileRemarkValues()

                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Builds a template from the current, unsaved input so a remark dialog can see the key, name,
    ''' notice and the other remark. It writes into a new template or into the result of Copy rather
    ''' than into _template.
    ''' </summary>
    Private Function GetCurrentTemplate() As Core.RemarkTemplate
        Dim snapshot As Core.RemarkTemplate

        If _template Is Nothing Then
            snapshot = Core.RemarkTemplate.CreateTemplate(Guid.NewGuid, txtKey.Text.Trim)
        Else
            snapshot = _template.Copy()
        End If

        UpdateTemplateChanges(snapshot)

        Return snapshot
    End Function

#End Region

#Region " Event Handler "

    Private Sub lnkEditRemark_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditRemark.LinkClicked
        EditRemark()
    End Sub

    Private Sub lnkAddRemark_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddRemark.LinkClicked
        Using typeForm As New frmRemarkTypeSelector
            typeForm.ShowDialog(Me)

            If typeForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' A new desktop remark starts from the type picked in the selector; unlike
                ' EditRemark, only OK is accepted here, and the snapshot is passed only when a
                ' mobile remark exists.
                Using form As New frmRemark(CType(Nothing, Core.RemarkGroup), typeForm.RemarkType, RemarkEditOptions.IsTemplateEdit)
                    If _mobileRemark IsNot Nothing Then
                        form.CurrentTemplate = GetCurrentTemplate()
                    End If

                    form.ShowDialog(Me)

                    If form.DialogResult = System.Windows.Forms.DialogResult.OK Then
                        _remark = form.Remark
                        UpdateRemarkValues()
                    End If
                End Using
            End If
        End Using
    End Sub

    Private Sub lnkRemoveDesktopRemark_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRemoveDesktopRemark.LinkClicked
        ' The desktop remark is dropped only after the user confirms, and then the tab falls back
        ' to the add page.
        Using form As New frmEntryConfirmation(My.Resources.uclRemarkTemplateEditor_RemoveDesktopRemarkTemplate, Nothing, Nothing, Nothing, Nothing)
            If form.ShowDialog() = DialogResult.OK Then
                _remark = Nothing
                UpdateRemarkValues()
            End If
        End Using
    End Sub

    Private Sub lnkAddMobileRemark_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddMobileRemark.LinkClicked
        ' Mirrors the desktop add flow without a type selector; the snapshot is passed only when a
        ' desktop remark exists.
        Using form As New frmMobileRemark(CType(Nothing, Core.MobileRemarkGroup), RemarkEditOptions.IsTemplateEdit)
            If _remark IsNot Nothing Then
                form.CurrentTemplate = GetCurrentTemplate()
            End If

            form.ShowDialog(Me)

            If form.DialogResult = System.Windows.Forms.DialogResult.OK Then
                _mobileRemark = form.Remark
                UpdateMobileRemarkValues()
            End If
        End Using
    End Sub

    Private Sub lnkEditMobileRemark_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditMobileRemark.LinkClicked
        EditMobileRemark()
    End Sub

    Private Sub lnkRemoveMobileRemark_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRemoveMobileRemark.LinkClicked
        ' The mobile remark is dropped only after confirmation, and the tab then shows the add
        ' page again.
        Using form As New frmEntryConfirmation(My.Resources.uclRemarkTemplateEditor_RemoveMobileRemarkTemplate, Nothing, Nothing, Nothing, Nothing)
            If form.ShowDialog() = DialogResult.OK Then
                _mobileRemark = Nothing
                UpdateMobileRemarkValues()
            End If
        End Using
    End Sub

    Private Sub lnkCopyMobileRemark_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCopyMobileRemark.LinkClicked
        ' Converts the mobile remark into a desktop remark and opens it for editing; if the user
        ' does not accept the dialog, the working desktop remark is set back to Nothing.
        _remark = Core.Remark.Convert(_mobileRemark, CType(Nothing, Core.RemarkGroup))
        If EditRemark() = False Then
            _remark = Nothing
        End If
    End Sub

    Private Sub lnkCopyDesktopRemark_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCopyDesktopRemark.LinkClicked
        ' Same flow in the other direction: the desktop remark becomes a mobile remark, which is
        ' kept only if the mobile editor is accepted.
        _mobileRemark = Core.MobileRemark.Convert(_remark, CType(Nothing, Core.MobileRemarkGroup))
        If EditMobileRemark() = False Then
            _mobileRemark = Nothing
        End If
    End Sub

#End Region

End Class
