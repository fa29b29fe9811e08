' Provides a dialog that creates a new code registration for a remark group or edits an existing
' one; the constructor picks the mode by whether a registration is passed in. The private view
' model holds values between the controls and the service call. On save, control values are copied
' into the view model, a thread-pool delegate sends them to the mobile service and updates local
' stores, and a callback returns to the UI thread to close the loading form and set the result.
' Closing with Cancel compares the controls against the stored registration and asks about unsaved
' changes.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmCodeRegistration

#Region "Fields"

    ''' <summary>
    ''' Because _viewModel is a field of this value type, the With blocks below change it in place
    ''' rather than a copy.
    ''' </summary>
    Private Structure CodeRegistrationViewModel
        Public Property Code As String
        Public Property Label As String
        Public Property ValidTo As Date?
        Public Property Notice As String
    End Structure

    Private _viewModel As CodeRegistrationViewModel
    Private ReadOnly _cp As New CalloutProvider(True)
    Private _loadingForm As frmLoading
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    ''' <summary>
    ''' Stays Nothing in create mode until GenerateCode returns, and that assignment happens on the
    ''' worker thread.
    ''' </summary>
    Private _codeRegistration As CodeRegistration

#End Region

#Region "Properties"

    Public ReadOnly Property CodeRegistration As CodeRegistration
        Get
            Return _codeRegistration
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New(remarkGroup As MobileRemarkGroup)
        _remarkGroup = remarkGroup

        InitializeComponent()

        SetupUI()
        InitDialogValues()
    End Sub

    ''' <summary>
    ''' The view model starts with the loaded values, which InitDialogValues shows in the
    ''' controls.
    ''' </summary>
    Public Sub New(remarkGroup As MobileRemarkGroup, codeRegistration As CodeRegistration)
        _remarkGroup = remarkGroup
        _codeRegistration = codeRegistration
        With _viewModel
            .Code = codeRegistration.Code
            .Label = codeRegistration.Label
            .Notice = codeRegistration.Notice
            .ValidTo = codeRegistration.ValidTo
        End With

        InitializeComponent()

        ' Both calls must follow InitializeComponent because they touch controls, and must follow
        ' the assignment of _codeRegistration because both branch on it.
        SetupUI()
        InitDialogValues()
    End Sub

#End Region

    Private Sub SetupUI()
        If _codeRegistration Is Nothing Then
            Me.Text = My.Resources.frmCodeRegistration_Title_CreateCode
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Add)
        Else
            Me.Text = String.Format(My.Resources.frmCodeRegistration_Title_EditCode, _codeRegistration.Code)
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Edit)
        End If

        dtpValidTo.ApplyFormat(True, False)
    End Sub

#Region "Input Validation and Value Initialization"

    Private Sub InitDialogValues()
        If _codeRegistration IsNot Nothing Then
            txtCode.Text = _viewModel.Code

            ' Setting Checked raises cbxDefineValidTo_CheckedChanged when the value changes, which
            ' shows or hides the expiry label and picker.
            cbxDefineValidTo.Checked = _viewModel.ValidTo.HasValue

            txtLabel.Text = _viewModel.Label

            txtNotice.Text = _viewModel.Notice

            ' ValidTo is kept in UTC (UpdateViewModel converts with ToUniversalTime), so it is
            ' turned back into local time for display; with no expiry the picker starts at the
            ' current time in case the box is ticked.
            dtpValidTo.Value = If(_viewModel.ValidTo.HasValue, _viewModel.ValidTo.Value.ToLocalTime(), DateTime.Now)
        End If
    End Sub

    ''' <summary>
    ''' Always returns True, so btnSave_Click never stops here; it only clears earlier error markers
    ''' and callouts.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        errProvider.Clear()
        _cp.Hide()

        ' Since all values are not mandatory we do not need to check for invalid values.
        ' In this dialog "wrong" values are just ignored.
        Return True
    End Function

#End Region

#Region "SaveChanges"

    ''' <summary>
    ''' Code is not copied because it is only known after the service generates it; an unticked box
    ''' clears the expiry.
    ''' </summary>
    Private Sub UpdateViewModel()
        With _viewModel
            .Label = txtLabel.Text.Trim()
            .Notice = txtNotice.Text.Trim()

            If cbxDefineValidTo.Checked Then
                .ValidTo = dtpValidTo.Value.ToUniversalTime
            Else
                .ValidTo = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Compares the raw control text, not the trimmed values: a stored label "A" against the text
    ''' "A " counts as modified. In create mode only a ticked expiry box or a non-blank label
    ''' counts; notice text alone does not.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        ' User aborted action --> Check for modified data
        If _codeRegistration IsNot Nothing Then
            If _codeRegistration.Label <> txtLabel.Text Then Return True
            If _codeRegistration.Notice <> txtNotice.Text Then Return True
            ' Modified if exactly one side has an expiry, or both do and the stored UTC value
            ' differs from the picker value converted to UTC.
            If (_codeRegistration.ValidTo.HasValue <> cbxDefineValidTo.Checked) OrElse
                (_codeRegistration.ValidTo.HasValue AndAlso _codeRegistration.ValidTo.Value <> dtpValidTo.Value.ToUniversalTime) Then Return True
        Else
            If cbxDefineValidTo.Checked Then Return True
            If Not String.IsNullOrWhiteSpace(txtLabel.Text) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' _loadingForm is created before the worker starts because SaveChangesAsyncCompleted closes
    ''' it. BeginInvoke runs SubmitChangesToServerAndStore on a thread-pool thread while ShowDialog
    ''' keeps the UI thread in a modal loop until that form is closed.
    ''' </summary>
    Private Sub SaveChangesAsync()
        ApplicationSettings.IsShutdownBlocked = True

        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.Common_Message_SavingData

        Dim worker As New Action(AddressOf SubmitChangesToServerAndStore)
        worker.BeginInvoke(AddressOf SaveChangesAsyncCallback, Nothing)
        _loadingForm.ShowDialog()
        _loadingForm = Nothing
    End Sub

    ''' <summary>
    ''' The local model is updated only after the service call returns without an exception; any
    ''' exception propagates to EndInvoke in the callback.
    ''' </summary>
    Private Sub SubmitChangesToServerAndStore()
        With _viewModel
            ' Store changes in webservice
            If _codeRegistration Is Nothing Then
                _codeRegistration = Services.MobileService.Instance.GenerateCode(_remarkGroup.PermissionToken, _remarkGroup.ID, .Label, .Notice, .ValidTo)

                _remarkGroup.CodeRegistrations.Add(_codeRegistration)

                _viewModel.Code = _codeRegistration.Code
            Else
                Services.MobileService.Instance.ModifyCode(_remarkGroup.PermissionToken, _remarkGroup.ID, _codeRegistration.Id, .Label, .Notice, .ValidTo)

                ' Code was modified successfully --> store changes in current model
                _codeRegistration.Label = .Label
                _codeRegistration.ValidTo = .ValidTo
                _codeRegistration.Notice = .Notice

                ' Each store is written only when at least one item references this registration,
                ' so an edit with no references saves nothing locally.
                Dim affectedRemarks = _codeRegistration.GetReferencingRemarks(_remarkGroup)
                If affectedRemarks.Any() Then
                    For Each remark In affectedRemarks
                        ' GetCaption is read after Label, ValidTo and Notice were updated above,
                        ' so cached captions reflect the new values.
                        remark.RegistrationOptions.Item(_codeRegistration.Id).Caption = _codeRegistration.GetCaption
                    Next

                    _remarkGroup.Remarks.Store()
                End If

                Dim affectedArchivedRemarks = _codeRegistration.GetReferencingArchivedRemarks(_remarkGroup)
                If affectedArchivedRemarks.Any() Then
                    For Each remark In affectedArchivedRemarks
                        remark.RegistrationOptions.Item(_codeRegistration.Id).Caption = _codeRegistration.GetCaption
                    Next

                    _remarkGroup.ArchivedRemarks.Store()
                End If

                Dim affectedRemovedRemarks = _codeRegistration.GetReferencingRemovedRemarks(_remarkGroup)
                If affectedRemovedRemarks.Any() Then
                    For Each remark In affectedRemovedRemarks
                        remark.RegistrationOptions.Item(_codeRegistration.Id).Caption = _codeRegistration.GetCaption
                    Next

                    _remarkGroup.RemovedRemarks.Store()
                End If

                ' Templates are not scoped to the remark group, so the shared template list is
                ' searched and stored.
                Dim affectedRemarkTemplates = _codeRegistration.GetReferencingRemarkTemplates()
                If affectedRemarkTemplates.Any() Then
                    For Each remarkTemplate In affectedRemarkTemplates
                        remarkTemplate.MobileRemark.RegistrationOptions.Item(_codeRegistration.Id).Caption = _codeRegistration.GetCaption
                    Next

                    RemarkTemplates.List.Store()
                End If
            End If
        End With
    End Sub

    Private Sub SaveChangesAsyncCallback(ar As IAsyncResult)
        Try
            ' EndInvoke rethrows any exception from the worker, sending it to the Catch block.
            DirectCast(DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Action).EndInvoke(ar)

            ' Invoke marshals to the UI thread; it is skipped if the form's handle no longer
            ' exists.
            If Me.IsHandleCreated Then
                Dim d As New Action(Of Exception)(AddressOf SaveChangesAsyncCompleted)
                Me.Invoke(d, New Object() {Nothing})
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "EEFA")
            If Me.IsHandleCreated Then Me.Invoke(New Action(Of Exception)(AddressOf SaveChangesAsyncCompleted), New Object() {ex})
        End Try
    End Sub

    ''' <summary>
    ''' Closing _loadingForm lets ShowDialog in SaveChangesAsync return. On success, setting
    ''' DialogResult to OK closes this dialog; on failure the dialog stays open with the entered
    ''' values.
    ''' </summary>
    Private Sub SaveChangesAsyncCompleted(ex As Exception)
        _loadingForm.Close()
        ApplicationSettings.IsShutdownBlocked = False

        If ex Is Nothing Then
            Me.DialogResult = DialogResult.OK
        Else
            ErrorDialog.ShowError(Me, ex)
        End If
    End Sub

#End Region

#Region "Form event handlers"

    Private Sub frmCodeRegistration_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtLabel.Select()
    End Sub

    Private Sub cbxDefineValidTo_CheckedChanged(sender As Object, e As EventArgs) Handles cbxDefineValidTo.CheckedChanged
        lblValidTo.Visible = cbxDefineValidTo.Checked
        dtpValidTo.Visible = cbxDefineValidTo.Checked
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If Not IsValidUserInput() Then Exit Sub

            UpdateViewModel()
            SaveChangesAsync()
        Catch ex As Exception
            Logger.Instance.Log(ex, "0EB3")
            ErrorDialog.ShowError(Me, ex)
        End Try
    End Sub

    Private Sub frmCodeRegistration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Application exit bypasses the unsaved-changes prompt.
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub

        ' After a successful save DialogResult is already OK, so the modification check only runs
        ' for cancel-style closes.
        If Me.DialogResult = DialogResult.Cancel Then
            ' Defaults to OK so an unmodified dialog closes without asking.
            Dim dr As DialogResult = DialogResult.OK

            If CheckForModifications() Then
                Using form As New frmUnsavedChanges()
                    dr = form.ShowDialog
                End Using
            End If

            ' OK from frmUnsavedChanges means discard and close; any other answer keeps the dialog
            ' open.
            If dr = DialogResult.OK Then
                Me.DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If

        ' Gives focus back to the owner window once closing is not cancelled.
        If e.Cancel = False AndAlso Me.Owner IsNot Nothing Then
            Me.Owner.Select()
        End If
    End Sub

#End Region

End Class
