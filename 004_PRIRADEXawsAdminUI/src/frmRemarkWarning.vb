Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one early warning of a desktop remark: minutes before the remark starts and
''' the multilingual message. On OK, Warning holds the new or changed warning. Preview raises
''' PreviewRequested with the warning as entered, for the remark editor to show.
''' </summary>
Public Class frmRemarkWarning

    Private ReadOnly _remark As Remark
    Private ReadOnly _availableCultures As List(Of CultureInfo)
    Private ReadOnly _message As MultilingualString
    Private _currentCulture As CultureInfo
    Private _isLoading As Boolean

    Public Event PreviewRequested(warning As Warning)

    Public Property Warning As Warning

    Public Sub New(culture As CultureInfo, availableCultures As List(Of CultureInfo), remark As Remark)
        Me.New(Nothing, culture, availableCultures, remark)
    End Sub

    ''' <summary>
    ''' Warning is Nothing when the dialog creates a new warning; the title and
    ''' CreateWarningFromInput both depend on that.
    ''' </summary>
    Public Sub New(warning As Warning, culture As CultureInfo, availableCultures As List(Of CultureInfo), remark As Remark)
        InitializeComponent()
        Me.Warning = warning
        _remark = remark
        ' A Nothing list is replaced by an empty one, so only the default entry is offered.
        _availableCultures = If(availableCultures, New List(Of CultureInfo))
        _currentCulture = culture
        ' The dialog works on a clone of the message, so typing and switching cultures leave the
        ' warning's own message untouched until a preview or a save copies it out.
        _message = If(warning Is Nothing OrElse warning.Message Is Nothing, New MultilingualString(), DirectCast(warning.Message.Clone(), MultilingualString))
        Me.Text = If(warning Is Nothing, My.Resources.frmRemarkWarning_Title_CreateWarning, My.Resources.frmRemarkWarning_Title_EditWarning)
        ' Maximum is set before Value because a NumericUpDown value must lie within Minimum and
        ' Maximum when it is assigned.
        numMinutesBefore.Maximum = 100000
        Dim offset = TryCast(warning?.Time, WarningTimeOffset)
        ' With no warning, or a time that is not a WarningTimeOffset, the default is 15 minutes. A
        ' negative offset is raised to 0, so -5 shows as 0.
        numMinutesBefore.Value = If(offset Is Nothing, 15, Math.Max(0, offset.Value))

        ' _isLoading is set while items are added, so the selection handler does not store or load
        ' text for a half-filled list.
        _isLoading = True
        cbxCulture.Items.Add(My.Resources.Common_Culture_Default)
        For Each availableCulture In _availableCultures
            cbxCulture.Items.Add(availableCulture)
        Next
        cbxCulture.DisplayMember = "DisplayName"
        _isLoading = False
        ' The given culture is selected only if it is one of the listed cultures. Otherwise entry
        ' 0, the default text, is selected.
        cbxCulture.SelectedItem = If(culture IsNot Nothing AndAlso cbxCulture.Items.Contains(culture), CObj(culture), cbxCulture.Items(0))
        ' TryCast turns the default entry, a resource string, into Nothing, which selects the
        ' default localization.
        txtMessage.Text = _message.GetLocalization(TryCast(cbxCulture.SelectedItem, CultureInfo))
    End Sub

    Private Sub cbxCulture_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxCulture.SelectedIndexChanged
        If _isLoading Then Return
        ' The text is first saved under the culture being left, so edits for each culture survive
        ' switching between them.
        _message.SetLocalization(_currentCulture, txtMessage.Text)
        _currentCulture = TryCast(cbxCulture.SelectedItem, CultureInfo)
        txtMessage.Text = _message.GetLocalization(_currentCulture)
    End Sub

    ''' <summary>
    ''' The current text is saved first. A new warning gets a fresh Guid and the remark's
    ''' PresentationType. An existing Warning is changed in place and the same object is returned.
    ''' Each result gets its own clone of _message.
    ''' </summary>
    Private Function CreateWarningFromInput() As Warning
        _message.SetLocalization(_currentCulture, txtMessage.Text)
        Dim time As WarningTime = New WarningTimeOffset(CInt(numMinutesBefore.Value))
        Dim result As Warning
        If Warning Is Nothing Then
            Return Warning.CreateWarning(Guid.NewGuid(), time, _remark.PresentationType, DirectCast(_message.Clone(), MultilingualString))
        End If
        result = Warning
        result.Time = time
        result.Message = DirectCast(_message.Clone(), MultilingualString)
        Return result
    End Function

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        ' For an existing warning, the preview uses a clone, so previewing does not change the
        ' warning being edited. For a new warning, the built object is not kept, and Warning stays
        ' Nothing.
        Dim previewWarning = If(Warning Is Nothing, CreateWarningFromInput(), DirectCast(Warning.Clone(), Warning))
        If Warning IsNot Nothing Then
            previewWarning.Time = New WarningTimeOffset(CInt(numMinutesBefore.Value))
            _message.SetLocalization(_currentCulture, txtMessage.Text)
            previewWarning.Message = DirectCast(_message.Clone(), MultilingualString)
        End If
        RaiseEvent PreviewRequested(previewWarning)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        _message.SetLocalization(_currentCulture, txtMessage.Text)
        ' Only the default text is required. If text is entered for another culture only, the save
        ' is rejected.
        If String.IsNullOrWhiteSpace(_message.Default) Then
            txtMessage.Select()
            ' The field name is the label text without its trailing colon, so "Text:" becomes
            ' "Text".
            MessageBox.Show(Me, String.Format(My.Resources.Common_RequiredField, lblMessage.Text.TrimEnd(":"c)), My.Resources.Common_IncompleteInput, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Warning = CreateWarningFromInput()
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
