' A modal dialog that shows the user's saved settings (UI language, tutorial and update
' checkboxes, client and skin paths, client parameters), checks the edits and writes them back. On
' load it fills the controls from My.Settings, and those stored values are what
' CheckForModifications and IsRestartRequired later compare against. Save runs IsValidUserInput
' and then StoreSettings, and closing without saving asks about unsaved changes. The help link
' follows the selected tab, and both browse buttons share ofdClient, each setting up its own
' filter first.
Imports System.Globalization
Imports System.IO
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.Utils.UI.Forms

' ReSharper disable once CheckNamespace
Public Class frmUserspecificSettings

    ''' <summary>
    ''' Shown when validation fails and hidden once every field passes.
    ''' </summary>
    Private ReadOnly _cp As New CalloutProvider(True)
    Enum SettingsTab
        None
        General
        Preview
    End Enum
    Private Structure DefaultLanguage
        Private ReadOnly _reserved As Byte
        ReadOnly Property DisplayName As String
            Get
                Return String.Format("({0})", [My].Resources.Common_Culture_Default)
            End Get
        End Property
    End Structure
    ReadOnly Shared DEFAULT_LANGUAGE As DefaultLanguage
    ''' <summary>
    ''' Property that the language combo box reads from each CultureInfo item to get its display
    ''' text.
    ''' </summary>
    ReadOnly Shared CULTURE_DISPLAY_MEMBER As String = "DisplayName"

    ''' <summary>
    ''' Tab to select on load. None, like any value other than Preview, opens the General tab.
    ''' </summary>
    Private _preselectedTab As SettingsTab = SettingsTab.None

    Public Sub New(Optional preselectedTab As SettingsTab = SettingsTab.None)
        InitializeComponent()
        _preselectedTab = preselectedTab
    End Sub

#Region "Events"

    ''' <summary>
    ''' Each loader reads My.Settings directly. LoadApplicationLanguages may also save a default
    ''' language first.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupUI()
        LoadApplicationLanguages()
        LoadPaths()
        LoadCheckboxes()
    End Sub

    Private Sub tbcSettings_Selected(sender As Object, e As TabControlEventArgs) Handles tbcSettings.Selected
        ' Compares tab page identity, so every tab except Preview gets the general settings help.
        If ReferenceEquals(tbcSettings.SelectedTab, tabPreview) Then
            lnkHelp.Target = HelpLinkType.SettingsPreview
            Return
        End If

        lnkHelp.Target = HelpLinkType.Settings
    End Sub

#Region "Preview"

    Private Sub btnClientPath_Click(sender As Object, e As EventArgs) Handles btnClientPath.Click
        ' ofdClient is shared with the skin browse button, so extension, filter and file name are
        ' set again on every click.
        ofdClient.DefaultExt = "exe"
        ofdClient.Filter = "PRIRADEX-aws Client|*.exe"
        ofdClient.FileName = "PRIRADEX.aws.Client.exe"

        If Not String.IsNullOrWhiteSpace(txtClientPath.Text) Then
            Try
                ' The client path may contain variables, so it is resolved before its folder is
                ' taken.
                Dim initialDirectory As String = GetFullDirectoryPath(Core.Helper.ResolveClientPath(txtClientPath.Text.Trim, Nothing))
                ' If the folder is gone, it falls back one level to the parent. At a drive root
                ' Parent is Nothing, Directory.Exists(Nothing) is False, and InitialDirectory is
                ' left as it was.
                If initialDirectory IsNot Nothing AndAlso Not Directory.Exists(initialDirectory) Then initialDirectory = New DirectoryInfo(initialDirectory).Parent?.FullName
                If Directory.Exists(initialDirectory) Then ofdClient.InitialDirectory = initialDirectory
            Catch ex As Exception
            End Try
        End If

        If ofdClient.ShowDialog(Me) = DialogResult.OK Then txtClientPath.Text = ofdClient.FileName
    End Sub

    Private Sub btnSkinPath_Click(sender As Object, e As EventArgs) Handles btnSkinPath.Click
        ofdClient.DefaultExt = "iacskin"
        ofdClient.Filter = "PRIRADEX-aws Client Skin|*.iacskin"
        ' Clears any client file name left by the other button.
        ofdClient.FileName = String.Empty

        If Not String.IsNullOrWhiteSpace(txtSkinPath.Text) Then
            Try
                Dim initialDirectory As String = GetFullDirectoryPath(txtSkinPath.Text.Trim)
                If initialDirectory IsNot Nothing AndAlso Not Directory.Exists(initialDirectory) Then initialDirectory = New DirectoryInfo(initialDirectory).Parent?.FullName
                If Directory.Exists(initialDirectory) Then ofdClient.InitialDirectory = initialDirectory
            Catch ex As Exception
            End Try
        End If

        If ofdClient.ShowDialog(Me) = DialogResult.OK Then txtSkinPath.Text = ofdClient.FileName
    End Sub

    ''' <summary>
    ''' Relative input is resolved against the process working directory. For example,
    ''' "skins\a.iacskin" becomes "&lt;cwd&gt;\skins". Blank input, or any exception such as invalid
    ''' path characters, returns Nothing.
    ''' </summary>
    Private Function GetFullDirectoryPath(fileName As String) As String
        If String.IsNullOrWhiteSpace(fileName) Then Return Nothing

        Dim directoryPath As String = Nothing
        Try
            directoryPath = Path.GetDirectoryName(Path.GetFullPath(fileName))
        Catch ex As Exception
        End Try

        Return directoryPath
    End Function


#End Region


    ''' <summary>
    ''' DialogResult is set only when input is valid, which closes the modal form. Invalid input
    ''' keeps the dialog open with the error shown.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            StoreSettings()
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The check is skipped on Application.Exit and after Save, which has already set OK. A Cancel
    ''' close (Cancel button or window close box) with changes asks frmUnsavedChanges. Any result
    ''' but OK cancels the close.
    ''' </summary>
    Private Sub frmSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            If DialogResult = DialogResult.Cancel Then
                Dim result As DialogResult = DialogResult.OK
                If CheckForModifications() Then
                    Using form As New frmUnsavedChanges
                        result = form.ShowDialog()
                    End Using
                End If

                If result = DialogResult.OK Then
                    DialogResult = DialogResult.Cancel
                Else
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' A restart is needed when the tutorial flag changed. It is also needed when the chosen
    ''' two-letter language differs from the stored one and from the default that
    ''' Helper.CheckLanguage returns for the current UI language. Example: stored "de", chosen "en",
    ''' default "en" gives False.
    ''' </summary>
    Public Function IsRestartRequired() As Boolean
        If My.Settings.ShowTutorial <> cbxTutorial.Checked Then Return True

        If cbxLanguages.SelectedItem IsNot Nothing AndAlso My.Settings.Language <> CType(cbxLanguages.SelectedItem, CultureInfo).TwoLetterISOLanguageName Then
            Dim defaultCulture As CultureInfo = Helper.CheckLanguage(New CultureInfo(CultureInfo.CurrentUICulture.TwoLetterISOLanguageName))
            If defaultCulture.TwoLetterISOLanguageName <> CType(cbxLanguages.SelectedItem, CultureInfo).TwoLetterISOLanguageName Then Return True
        End If

        Return False
    End Function

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Cog)

        Select Case _preselectedTab
            Case SettingsTab.Preview
                tbcSettings.SelectedTab = tabPreview
                Exit Select
            Case Else
                tbcSettings.SelectedTab = tabGeneral
        End Select
    End Sub
    Private Sub LoadCheckboxes()
        cbxTutorial.Checked = My.Settings.ShowTutorial
        cbxCheckForUpdate.Checked = My.Settings.CheckForUpdates
    End Sub

    ''' <summary>
    ''' The combo holds Settings.AvailableUILanguages. The stored language is selected only when it
    ''' is set and differs from the default, and only then is the "after restart" label shown.
    ''' Assigning a new CultureInfo selects the matching item because CultureInfo equality compares
    ''' names.
    ''' </summary>
    Private Sub LoadApplicationLanguages()
        cbxLanguages.Items.Clear()
        cbxLanguages.DisplayMember = CULTURE_DISPLAY_MEMBER

        For Each culture As CultureInfo In Settings.AvailableUILanguages
            cbxLanguages.Items.Add(culture)
        Next

        Dim defaultCulture As CultureInfo = Helper.CheckLanguage(New CultureInfo(CultureInfo.CurrentUICulture.TwoLetterISOLanguageName))
        If Not String.IsNullOrEmpty(My.Settings.Language) AndAlso My.Settings.Language <> defaultCulture.TwoLetterISOLanguageName Then
            lblLanguageAfterRestart.Visible = True
            cbxLanguages.SelectedItem = New CultureInfo(My.Settings.Language)
        Else
            lblLanguageAfterRestart.Visible = False
            cbxLanguages.SelectedItem = defaultCulture
        End If


        ' On first use with no stored language, the selected default's two-letter code is saved. A
        ' save failure is only logged.
        If String.IsNullOrEmpty(My.Settings.Language) Then
            My.Settings.Language = CType(cbxLanguages.SelectedItem, CultureInfo).TwoLetterISOLanguageName
            Try : My.Settings.Save() : Catch ex As Exception : Logger.Instance.Log(ex, "5FFC") : End Try
        End If
    End Sub
    Private Sub LoadPaths()
        ' Null or empty stored values are shown as empty text.
        txtClientPath.Text = If(String.IsNullOrEmpty(My.Settings.ClientPath), String.Empty, My.Settings.ClientPath)
        txtSkinPath.Text = If(String.IsNullOrEmpty(My.Settings.SkinPath), String.Empty, My.Settings.SkinPath)
        txtClientParameters.Text = If(String.IsNullOrEmpty(My.Settings.ClientParameters), String.Empty, My.Settings.ClientParameters)
    End Sub
    ''' <summary>
    ''' Returns True on the first difference between a control and its stored setting. VB string
    ''' &lt;&gt; treats Nothing and "" as equal, so an empty text box matches an unset path.
    ''' </summary>
    Private Function CheckForModifications() As Boolean
        If cbxLanguages.SelectedItem IsNot Nothing Then If My.Settings.Language <> CType(cbxLanguages.SelectedItem, CultureInfo).TwoLetterISOLanguageName Then Return True
        If cbxCheckForUpdate.Checked <> My.Settings.CheckForUpdates Then Return True
        If cbxTutorial.Checked <> My.Settings.ShowTutorial Then Return True
        If txtClientPath.Text <> My.Settings.ClientPath Then Return True
        If txtSkinPath.Text <> My.Settings.SkinPath Then Return True
        If txtClientParameters.Text <> My.Settings.ClientParameters Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Empty fields, and values containing client path variables, skip the file check. Otherwise
    ''' the resolved file must exist, and any exception while resolving also counts as invalid.
    ''' Validation stops at the first failure, so the skin path is not checked when the client path
    ''' fails.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        Dim value As String
        Dim errorMessage As String

        value = Me.txtClientPath.Text.Trim
        If Not String.IsNullOrEmpty(value) Then
            If Not Core.Helper.ContainsClientPathVariables(value) Then
                Try
                    If Not File.Exists(Core.Helper.ResolveClientPath(value, Nothing)) Then
                        Me.tbcSettings.SelectedTab = Me.tabPreview

                        ' The label's trailing colon is removed for the message, so "Client path:"
                        ' becomes "Client path".
                        errorMessage = String.Format([My].Resources.Common_InvalidInputInField, Me.lblClientPath.Text.TrimEnd(":"c))
                        Me.errProvider.SetError(Me.lblClientPath, errorMessage)
                        _cp.Show(Me, [My].Resources.Common_InvalidInput, errorMessage, False)
                        Return False
                    End If
                Catch ex As Exception
                    Me.tbcSettings.SelectedTab = Me.tabPreview

                    errorMessage = String.Format([My].Resources.Common_InvalidInputInField, Me.lblClientPath.Text.TrimEnd(":"c))
                    Me.errProvider.SetError(Me.lblClientPath, errorMessage)
                    _cp.Show(Me, [My].Resources.Common_InvalidInput, errorMessage, False)
                    Return False
                End Try
            End If
        End If

        value = Me.txtSkinPath.Text.Trim
        If Not String.IsNullOrEmpty(value) Then
            If Not Core.Helper.ContainsClientPathVariables(value) Then
                Try
                    ' Unlike the client path, a skin path is only made absolute, not resolved
                    ' through ResolveClientPath.
                    If Not File.Exists(Path.GetFullPath(value)) Then
                        Me.tbcSettings.SelectedTab = Me.tabPreview

                        errorMessage = String.Format([My].Resources.Common_InvalidInputInField, Me.lblSkinPath.Text.TrimEnd(":"c))
                        Me.errProvider.SetError(Me.lblSkinPath, errorMessage)
                        _cp.Show(Me, [My].Resources.Common_InvalidInput, errorMessage, False)
                        Return False
                    End If
                Catch ex As Exception
                    Me.tbcSettings.SelectedTab = Me.tabPreview

                    errorMessage = String.Format([My].Resources.Common_InvalidInputInField, Me.lblSkinPath.Text.TrimEnd(":"c))
                    Me.errProvider.SetError(Me.lblSkinPath, errorMessage)
                    _cp.Show(Me, [My].Resources.Common_InvalidInput, errorMessage, False)
                    Return False
                End Try
            End If
        End If

        ' Clearing here removes errors left from an earlier failed save.
        Me.errProvider.Clear()
        _cp.Hide()
        Return True
    End Function
    ''' <summary>
    ''' IsRestartRequired must run before the settings are overwritten, because it compares the
    ''' controls against the stored values. Answering No to the restart prompt still saves
    ''' everything.
    ''' </summary>
    Private Sub StoreSettings()
        Dim restartApplication As Boolean = False
        If IsRestartRequired() Then
            If MessageBox.Show(Me, [My].Resources.frmSettings_StoreSettings_MessageBoxRestartRequiredBody, [My].Resources.frmSettings_StoreSettings_MessageBoxRestartRequiredCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then restartApplication = True
        End If
        My.Settings.ClientPath = txtClientPath.Text
        My.Settings.SkinPath = txtSkinPath.Text
        My.Settings.ClientParameters = txtClientParameters.Text

        ' Stores CultureInfo.Name, while the load and compare code uses TwoLetterISOLanguageName.
        If cbxLanguages.SelectedItem IsNot Nothing Then My.Settings.Language = CType(cbxLanguages.SelectedItem, CultureInfo).Name

        My.Settings.CheckForUpdates = cbxCheckForUpdate.Checked
        My.Settings.ShowTutorial = cbxTutorial.Checked

        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A save failure is logged with its code and not reported. Any restart the user
            ' accepted still follows.
            Logger.Instance.Log(ex, "411E")
        End Try


        ' Restarts, passing the current admin mode flag.
        If restartApplication Then Execution.Application.Restart(True, ApplicationSettings.IsAdminModeEnabled)
    End Sub


#End Region


End Class
