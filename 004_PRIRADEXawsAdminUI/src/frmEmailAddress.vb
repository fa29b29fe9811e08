Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one e-mail address of the pool; the counterpart of frmEmailAddressDetails.
''' Language and time zone lists follow frmMicrosoftTeamsChannel: the first entry stands for
''' "no value".
''' </summary>
Public Class frmEmailAddress

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    Private ReadOnly _address As EmailAddress

    ''' <summary>
    ''' The first entry of both lists means "no value". Because it is a string, SelectedLanguage and
    ''' SelectedTimezone return Nothing for it.
    ''' </summary>
    Private Shared ReadOnly DEFAULT_ENTRY As String = "-"

    ''' <summary>
    ''' The created or changed address; valid after OK.
    ''' </summary>
    Public ReadOnly Property Address As EmailAddress
        Get
            Return _address
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        ' A new address gets a fresh ID here but is only filled on save; adding it to the pool is
        ' left to the caller after OK.
        _address = EmailAddress.CreateEmailAddress(Guid.NewGuid())
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(address As EmailAddress)
        InitializeComponent()
        _address = address
        _editMode = EditMode.Modify
        SetupUI()
        ' Filled after SetupUI, which sets the title, icon and both lists from _address.
        txtName.Text = _address.Name
        txtAddress.Text = _address.Value
        txtDescription.Text = _address.Description
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmEmailAddress_Title_CreateAddress, My.Resources.frmEmailAddress_Title_EditAddress)
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Email)

        cbxLanguages.Items.Add(DEFAULT_ENTRY)
        For Each language In Helper.GetAvailableSystemLanguages(Nothing)
            ' Cultures with an empty Name are skipped, so "-" stays the only "no value" entry.
            If Not String.IsNullOrEmpty(language.Name) Then cbxLanguages.Items.Add(language)
        Next
        cbxLanguages.DisplayMember = "DisplayName"
        ' A saved language that is not in the list shows as "-". SelectedLanguage is then Nothing,
        ' so CheckModifications reports a change, and saving would clear the language.
        cbxLanguages.SelectedItem = If(_address.Language IsNot Nothing AndAlso cbxLanguages.Items.Contains(_address.Language), CObj(_address.Language), DEFAULT_ENTRY)

        cbxTimezones.Items.Add(DEFAULT_ENTRY)
        For Each timezone In TimeZoneInfo.GetSystemTimeZones()
            cbxTimezones.Items.Add(timezone)
        Next
        cbxTimezones.DisplayMember = "DisplayName"
        ' Same rule as for the language: a time zone that is not in the list shows as "-".
        cbxTimezones.SelectedItem = If(_address.Timezone IsNot Nothing AndAlso cbxTimezones.Items.Contains(_address.Timezone), CObj(_address.Timezone), DEFAULT_ENTRY)
    End Sub

    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
        Return False
    End Function

    Private Function IsValidUserInput() As Boolean
        If txtName.Text.Trim.Length = 0 Then
            Return ShowInputError(txtName, String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c)))
        End If
        If txtAddress.Text.Trim.Length = 0 Then
            Return ShowInputError(txtAddress, String.Format(My.Resources.Common_RequiredField, lblAddress.Text.TrimEnd(":"c)))
        End If
        Try
            ' Validates only: anything MailAddress can parse passes, including the "Name
            ' <user@host>" form, and a FormatException shows the callout.
            Dim parsed As New System.Net.Mail.MailAddress(txtAddress.Text.Trim)
        Catch ex As FormatException
            Return ShowInputError(txtAddress, My.Resources.frmEmailAddress_IsValidUserInput_InvalidEmailAddress)
        End Try
        _cp.Hide()
        Return True
    End Function

    Private Function CheckModifications() As Boolean
        ' Nothing in the address counts as an empty string, so an unset description with an empty
        ' box is no change.
        If If(_address.Name, "") <> txtName.Text.Trim Then Return True
        If If(_address.Value, "") <> txtAddress.Text.Trim Then Return True
        If If(_address.Description, "") <> txtDescription.Text.Trim Then Return True
        ' The shared Equals also handles Nothing, so "-" against an unset language is no change.
        If Not Equals(_address.Language, SelectedLanguage) Then Return True
        Return Not Equals(_address.Timezone, SelectedTimezone)
    End Function

    Private ReadOnly Property SelectedLanguage As CultureInfo
        Get
            Return TryCast(cbxLanguages.SelectedItem, CultureInfo)
        End Get
    End Property

    Private ReadOnly Property SelectedTimezone As TimeZoneInfo
        Get
            Return TryCast(cbxTimezones.SelectedItem, TimeZoneInfo)
        End Get
    End Property

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Puts focus on the name only when creating; editing keeps the designer's focus.
        If _editMode = EditMode.Create Then txtName.Select()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return

        ' Same rule as the IP pool: an address used by another entry is saved only after Yes.
        Dim value = txtAddress.Text.Trim
        ' Other entries are matched case-insensitively and the address's own ID is excluded.
        ' Button2 makes No the default, so pressing Enter does not save a duplicate.
        If EmailAddresses.List.Values.Any(Function(a) a.ID <> _address.ID AndAlso String.Equals(a.Value, value, StringComparison.OrdinalIgnoreCase)) Then
            If MessageBox.Show(Me, My.Resources.frmEmailAddress_SaveAddressClick_MessageBoxAddressExistsBody, My.Resources.frmEmailAddress_SaveAddressClick_MessageBoxExistsCaption,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        End If

        ' The address is written only after validation and any duplicate confirmation have passed,
        ' so cancelling leaves it unchanged.
        _address.Name = txtName.Text.Trim
        _address.Value = value
        _address.Description = txtDescription.Text.Trim
        _address.Language = SelectedLanguage
        _address.Timezone = SelectedTimezone
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        ' frmUnsavedChanges returning OK means discard and close with Cancel; any other answer
        ' keeps the form open.
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
