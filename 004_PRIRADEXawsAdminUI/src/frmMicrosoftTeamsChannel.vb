' Provides a Windows Forms dialog that creates a new Microsoft Teams channel or edits one passed
' to the constructor; the _teamsChannel field being Nothing means create mode everywhere. Both
' constructors run SetupUI, which fills the language, timezone and channel type lists and
' preselects values, then InitDialogValues, which copies the text fields. On Save the input is
' validated, an unchanged form sets DialogResult.Ignore, and otherwise the channel is created if
' needed, filled from the controls and exposed through TeamsChannel with DialogResult.OK. Closing
' any other way asks about unsaved changes whenever CheckModifications reports an edit.
Imports System.Collections.ObjectModel
Imports System.Globalization

Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.Utils.UI.Forms

Public Class frmMicrosoftTeamsChannel

#Region "Constants"

    ''' <summary>
    ''' Placeholder entries that head the language and timezone lists and stand for "no explicit
    ''' value"; the code recognises them with TypeOf checks and stores Nothing for them.
    ''' </summary>
    Private Shared ReadOnly DEFAULT_LANGUAGE As New DefaultLanguage()
    Private Shared ReadOnly DEFAULT_TIMEZONE As New DefaultTimezone()

#End Region

#Region "Fields"

    Private ReadOnly _cp As New CalloutProvider(False)
    Private _teamsChannel As MicrosoftTeamsChannel

#End Region

#Region "Structures"

    ''' <summary>
    ''' Exposes DisplayName so it matches the DisplayMember used by the language list, the same
    ''' property name CultureInfo shows for real entries.
    ''' </summary>
    Private Structure DefaultLanguage

        Public ReadOnly Property DisplayName() As String
            Get
                Return $"({My.Resources.Common_Culture_Default})"
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Like DefaultLanguage, its DisplayName matches the DisplayMember shared with TimeZoneInfo
    ''' entries in the timezone list.
    ''' </summary>
    Private Structure DefaultTimezone

        Public ReadOnly Property DisplayName() As String
            Get
                Return $"({My.Resources.Common_Timezone_Default})"
            End Get
        End Property

    End Structure

#End Region

#Region "Properties"

    ''' <summary>
    ''' In edit mode this is the instance given to the constructor, changed in place by Save; in
    ''' create mode it stays Nothing until Save succeeds.
    ''' </summary>
    Public ReadOnly Property TeamsChannel As MicrosoftTeamsChannel
        Get
            Return _teamsChannel
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        SetupUI()
        InitDialogValues()

    End Sub

    Public Sub New(teamsChannel As MicrosoftTeamsChannel)

        ' This call is required by the designer.
        InitializeComponent()

        ' Must be assigned before SetupUI, which picks the title, icon and preselections from it.
        _teamsChannel = teamsChannel
        SetupUI()
        InitDialogValues()

    End Sub

#End Region

#Region "Methods"

    Private Sub SetupUI()

        ' The edit title formats the channel's current name into the resource text.
        If _teamsChannel Is Nothing Then
            Me.Text = My.Resources.frmMicrosoftTeamsChannel_Title_Create
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.MicrosoftTeamsAdd)
        Else
            Me.Text = String.Format(My.Resources.frmMicrosoftTeamsChannel_Title_Edit, _teamsChannel.Name)
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.MicrosoftTeamsEdit)
        End If

        LoadLanguages()
        LoadTimezones()
        LoadChannelTypes()

    End Sub

    Private Sub LoadLanguages()

        cbxLanguages.Items.Clear()
        cbxLanguages.DisplayMember = "DisplayName"

        ' Suppresses repainting while the list is filled item by item.
        cbxLanguages.BeginUpdate()

        ' Always add default language
        cbxLanguages.Items.Add(DEFAULT_LANGUAGE)

        Dim languages As CultureInfo() = Helper.GetAvailableSystemLanguages(Nothing)

        For Each language As CultureInfo In languages

            ' The invariant culture has an empty Name and is left out; the default entry already
            ' covers "no language".
            If Not String.IsNullOrEmpty(language.Name) Then
                cbxLanguages.Items.Add(language)
            End If

        Next

        ' Sort languages
        cbxLanguages.Sorted = True

        ' Pre-select current language based on selection
        If _teamsChannel Is Nothing Then
            cbxLanguages.SelectedItem = DEFAULT_LANGUAGE
        Else
            If _teamsChannel.Language Is Nothing Then
                cbxLanguages.SelectedItem = DEFAULT_LANGUAGE
            Else
                ' The channel's culture is located among the listed items by equality; if none
                ' matches, the list can end up with no selection and IsValidUserInput then reports
                ' the field as required.
                cbxLanguages.SelectedItem = _teamsChannel.Language
            End If
        End If

        cbxLanguages.EndUpdate()

    End Sub

    Private Sub LoadTimezones()

        cbxTimezones.Items.Clear()
        cbxTimezones.DisplayMember = "DisplayName"

        cbxTimezones.BeginUpdate()

        ' Always add default timezone
        cbxTimezones.Items.Add(DEFAULT_TIMEZONE)

        Dim timezones As ReadOnlyCollection(Of TimeZoneInfo) = TimeZoneInfo.GetSystemTimeZones()

        For Each timezone As TimeZoneInfo In timezones

            ' Only timezones with an Id are offered, since CheckModifications compares timezones
            ' by Id.
            If Not String.IsNullOrEmpty(timezone.Id) Then
                cbxTimezones.Items.Add(timezone)
            End If

        Next

        ' Pre-select current timezone based on selection
        If _teamsChannel Is Nothing Then
            cbxTimezones.SelectedItem = DEFAULT_TIMEZONE
        Else
            If _teamsChannel.Timezone Is Nothing Then
                cbxTimezones.SelectedItem = DEFAULT_TIMEZONE
            Else
                cbxTimezones.SelectedItem = _teamsChannel.Timezone
            End If
        End If

        cbxTimezones.EndUpdate()

    End Sub

    Private Sub LoadChannelTypes()

        cmbChannelType.Items.Clear()
        cmbChannelType.DisplayMember = "Value"

        ' Enum values are listed from the highest integer value down; each item pairs the value
        ' with its caption, and DisplayMember "Value" shows the caption.
        For Each channelType As MicrosoftTeamsChannelType In DirectCast([Enum].GetValues(GetType(MicrosoftTeamsChannelType)), MicrosoftTeamsChannelType()).
                                                                    OrderByDescending(Function(item) CType(item, Integer))

            cmbChannelType.Items.Add(New KeyValuePair(Of MicrosoftTeamsChannelType, String)(channelType,
                                                                                            channelType.GetCaption(False)))

        Next

        ' Pre-select channel type based on selection
        If _teamsChannel Is Nothing Then
            ' The create-mode default type is read from a freshly created channel, the same source
            ' CheckModifications uses. Selection works because KeyValuePair is a structure
            ' compared by value, so a new pair with the same key and caption equals the listed
            ' one.
            Dim defaultChannel As MicrosoftTeamsChannel = MicrosoftTeamsChannel.CreateMicrosoftTeamsChannel(Guid.NewGuid())
            cmbChannelType.SelectedItem = New KeyValuePair(Of MicrosoftTeamsChannelType, String)(defaultChannel.ChannelType,
                                                                                                 defaultChannel.ChannelType.GetCaption(False))
        Else
            cmbChannelType.SelectedItem = New KeyValuePair(Of MicrosoftTeamsChannelType, String)(_teamsChannel.ChannelType,
                                                                                                 _teamsChannel.ChannelType.GetCaption(False))
        End If

    End Sub

    Private Sub InitDialogValues()

        If Not _teamsChannel Is Nothing Then
            txtName.Text = _teamsChannel.Name
            ' The null-conditional leaves the box empty when the channel has no webhook URI.
            txtUri.Text = _teamsChannel.WebhookUri?.ToString()
            txtNotice.Text = _teamsChannel.Description
        End If

    End Sub

    ''' <summary>
    ''' Checks name, URI, channel type, language and timezone in that order and stops at the first
    ''' failure, marking that field's label with errProvider and showing a callout. Clearing first
    ''' removes markers left from an earlier attempt.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean

        errProvider.Clear()

        If Not IsTextFieldValueFilled(txtName, lblName) Then
            Return False
        End If

        Try

            Dim channelUri As String = txtUri.Text

            If String.IsNullOrEmpty(channelUri) Then
                Dim error_message = My.Resources.Common_InvalidUrl
                errProvider.SetError(lblUri, error_message)
                _cp.Show(Me, My.Resources.Common_InvalidInput, error_message, False)
                Return False
            End If

            Dim uriValue As New Uri(channelUri)

            If (uriValue.Scheme <> Uri.UriSchemeHttp AndAlso uriValue.Scheme <> Uri.UriSchemeHttps) Then
                Dim error_message = My.Resources.Common_InvalidUrl_Http
                errProvider.SetError(lblUri, error_message)
                _cp.Show(Me, My.Resources.Common_InvalidInput, error_message, False)
                Return False
            End If

        Catch ex As Exception
            ' The label caption loses its trailing colon, so a label reading "URL:" yields "URL"
            ' in the message.
            Dim error_message = String.Format(My.Resources.Common_InvalidInputInField, lblUri.Text.TrimEnd(":"c))
            errProvider.SetError(lblUri, error_message)
            _cp.Show(Me, My.Resources.Common_InvalidInput, error_message, False)
            Return False
        End Try

        If (cmbChannelType.SelectedItem Is Nothing) Then
            Dim error_message = String.Format(My.Resources.Common_RequiredField, lblChannelType.Text.TrimEnd(":"c))
            errProvider.SetError(lblChannelType, error_message)
            _cp.Show(Me, My.Resources.Common_InvalidInput, error_message, False)
            Return False
        ElseIf (cbxLanguages.SelectedItem Is Nothing) Then
            Dim error_message = String.Format(My.Resources.Common_RequiredField, lblLanguage.Text.TrimEnd(":"c))
            errProvider.SetError(lblLanguage, error_message)
            _cp.Show(Me, My.Resources.Common_InvalidInput, error_message, False)
            Return False
        ElseIf (cbxTimezones.SelectedItem Is Nothing) Then
            Dim error_message = String.Format(My.Resources.Common_RequiredField, lblTimezone.Text.TrimEnd(":"c))
            errProvider.SetError(lblTimezone, error_message)
            _cp.Show(Me, My.Resources.Common_InvalidInput, error_message, False)
            Return False
        End If

        ' Reached only when every check passed, so the last error callout is removed.
        _cp.Hide()
        Return True

    End Function

    Private Function IsTextFieldValueFilled(textField As TextBox, captionLabel As Label) As Boolean

        ' Trimming makes whitespace-only input count as empty.
        If Not String.IsNullOrEmpty(textField.Text.Trim()) Then
            Return True
        Else
            Dim error_message = String.Format(My.Resources.Common_RequiredField, captionLabel.Text.TrimEnd(":"c))
            errProvider.SetError(captionLabel, error_message)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, error_message, False)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True at the first difference found. In create mode the controls are compared with a
    ''' blank form and the default selections; in edit mode trimmed control values are compared with
    ''' the channel's properties.
    ''' </summary>
    Private Function CheckModifications() As Boolean

        If _teamsChannel Is Nothing Then

            If Not String.IsNullOrWhiteSpace(txtName.Text) Then
                Return True
            End If

            ' The default type comes from a fresh channel, matching the preselection made in
            ' LoadChannelTypes.
            If (DirectCast(cmbChannelType.SelectedItem, KeyValuePair(Of MicrosoftTeamsChannelType, String)).Key) <> MicrosoftTeamsChannel.CreateMicrosoftTeamsChannel(Guid.NewGuid()).ChannelType Then
                Return True
            End If

            If Not String.IsNullOrWhiteSpace(txtUri.Text) Then
                Return True
            End If

            If Not TypeOf (cbxLanguages.SelectedItem) Is DefaultLanguage Then
                Return True
            End If

            If Not TypeOf (cbxTimezones.SelectedItem) Is DefaultTimezone Then
                Return True
            End If

            If Not String.IsNullOrWhiteSpace(txtNotice.Text) Then
                Return True
            End If

        Else
            If txtName.Text.Trim() <> _teamsChannel.Name Then
                Return True
            End If

            If (DirectCast(cmbChannelType.SelectedItem, KeyValuePair(Of MicrosoftTeamsChannelType, String)).Key) <> _teamsChannel.ChannelType Then
                Return True
            End If

            If txtUri.Text.Trim() <> _teamsChannel.WebhookUri?.ToString() Then
                Return True
            End If

            If TypeOf (cbxLanguages.SelectedItem) Is DefaultLanguage Then

                If Not _teamsChannel.Language Is Nothing Then
                    Return True
                End If

            Else

                ' A missing stored language or a missing selection counts as a change.
                If _teamsChannel.Language Is Nothing OrElse cbxLanguages.SelectedItem Is Nothing Then
                    Return True
                Else

                    ' Cultures are compared by Name, for example "de-DE".
                    If CType(cbxLanguages.SelectedItem, CultureInfo).Name <> _teamsChannel.Language.Name Then
                        Return True
                    End If

                End If

            End If

            If TypeOf (cbxTimezones.SelectedItem) Is DefaultTimezone Then

                If Not _teamsChannel.Timezone Is Nothing Then
                    Return True
                End If

            Else

                If _teamsChannel.Timezone Is Nothing OrElse cbxTimezones.SelectedItem Is Nothing Then
                    Return True
                Else

                    ' Timezones are compared by Id rather than by instance.
                    If CType(cbxTimezones.SelectedItem, TimeZoneInfo).Id <> _teamsChannel.Timezone.Id Then
                        Return True
                    End If

                End If

            End If

            If txtNotice.Text.Trim() <> _teamsChannel.Description Then
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Runs only after IsValidUserInput, so the URI text has already parsed once. The placeholder
    ''' list entries are written as Nothing for language and timezone.
    ''' </summary>
    Private Sub UpdateSourceValues(channel As MicrosoftTeamsChannel)

        channel.Name = txtName.Text.Trim()
        channel.WebhookUri = New Uri(txtUri.Text.Trim())
        channel.Description = txtNotice.Text.Trim()
        channel.ChannelType = (DirectCast(cmbChannelType.SelectedItem, KeyValuePair(Of MicrosoftTeamsChannelType, String)).Key)

        If TypeOf (cbxLanguages.SelectedItem) Is CultureInfo Then
            _teamsChannel.Language = CType(cbxLanguages.SelectedItem, CultureInfo)
        Else
            _teamsChannel.Language = Nothing
        End If

        If TypeOf (cbxTimezones.SelectedItem) Is TimeZoneInfo Then
            _teamsChannel.Timezone = CType(cbxTimezones.SelectedItem, TimeZoneInfo)
        Else
            _teamsChannel.Timezone = Nothing
        End If

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub From_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The warning text is set here; its panel is shown or hidden by
        ' cmbChannelType_SelectedIndexChanged.
        lblEndOfSupprtInfo.Text = My.Resources.Warning_TeamsIncomingWebhookDiscontinuation

        ' Only a new channel starts with focus on the name field.
        If _teamsChannel Is Nothing Then
            txtName.Select()
        End If

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        If IsValidUserInput() Then

            ' Check if user wants to save unmodified items
            If Not CheckModifications() Then
                ' Nothing is created or written when the form holds no changes.
                DialogResult = DialogResult.Ignore
                Return
            End If

            If _teamsChannel Is Nothing Then
                ' The new channel gets a fresh Guid here, only after validation and change
                ' detection succeed.
                _teamsChannel = MicrosoftTeamsChannel.CreateMicrosoftTeamsChannel(Guid.NewGuid())
            End If

            UpdateSourceValues(_teamsChannel)
            ' Setting OK makes Window_FormClosing skip the unsaved-changes prompt.
            DialogResult = DialogResult.OK

        End If

    End Sub

    Private Sub Window_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The prompt is skipped when the application is exiting or after a successful save.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult <> System.Windows.Forms.DialogResult.OK Then

            ' Starts as OK so an unchanged form closes without asking.
            Dim result = System.Windows.Forms.DialogResult.OK

            If CheckModifications() Then
                Using frmUnsavedChanges As New frmUnsavedChanges()
                    result = frmUnsavedChanges.ShowDialog()
                End Using
            End If

            ' Confirming in the prompt closes the dialog as Cancel; any other answer keeps it
            ' open.
            If result = System.Windows.Forms.DialogResult.OK Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                e.Cancel = True
            End If

        End If

    End Sub

    Private Sub lnkFurtherInformation_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFurtherInformation.LinkClicked

        ' Opens the help topic for setting up a Microsoft Teams workflow.
        ShowHelp(HelpLinkType.SetUpMicrosoftTeamsWorkflow)

    End Sub

    Private Sub cmbChannelType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbChannelType.SelectedIndexChanged

        ' The warning panel is visible only for the IncomingWebhook type; the preselection in
        ' LoadChannelTypes raises this event, so the initial type also sets it.
        tlpEndOfSupportWarning.Visible = DirectCast(cmbChannelType.SelectedItem, KeyValuePair(Of MicrosoftTeamsChannelType, String)).Key = MicrosoftTeamsChannelType.IncomingWebhook

    End Sub

#End Region

End Class
