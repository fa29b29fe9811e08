Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.UI

''' <summary>
''' The endpoint, pool and directory-source dialogs: filled as the user fills them and accepted,
''' they hand back the Core object with the entered values. The settings dialog asks before it
''' drops a change.
''' </summary>
Public Class DialogTests
    Inherits ProgramTests

    <Fact>
    Public Sub FileEndpointTakesPathMethodAndWebFormatAndRefusesAPathInUse()
        Dim session = _program.Start(Of DialogSession)()

        ' The path entered ends in .priradex but is stored as /srv/aws/remarks.js because of the
        ' web format; reopening and saving without an edit gives Ignore, and a second endpoint on
        ' that file is refused.
        Assert.Equal("OK|/srv/aws/remarks.js|Replace|45|Web with client;unchanged: Ignore;in use: refused", session.FileEndpoint())
    End Sub

    <Fact>
    Public Sub WebDavEndpointRefusesATargetInUseWrittenWithATrailingSlash()
        Dim session = _program.Start(Of DialogSession)()

        Assert.Equal("in use: refused", session.WebDavEndpointInUse())
    End Sub

    <Fact>
    Public Sub FtpEndpointRefusesATargetInUseWrittenWithOtherHostCaseOrATrailingSlash()
        Dim session = _program.Start(Of DialogSession)()

        Assert.Equal("ftp://FTP.example.org/aws/remarks.priradex: refused;ftp://ftp.example.org/aws/remarks.priradex/: refused", session.FtpEndpointInUse())
    End Sub

    <Fact>
    Public Sub AzureBlobEndpointTakesContainerFileAndTokens()
        Dim session = _program.Start(Of DialogSession)()

        ' EncryptWithSharedKey and pending are never set by the session, so they are what an
        ' endpoint newly saved from this dialog carries.
        Assert.Equal("OK|http://127.0.0.1:10000/devstoreaccount1/remarks|remarks.priradex|sv=admin|sv=client|EncryptWithSharedKey|pending", session.AzureBlobEndpoint())
    End Sub

    <Fact>
    Public Sub MongoDbAtlasEndpointShowsTheProxyPasswordAsStored()
        Dim session = _program.Start(Of DialogSession)()

        ' Brackets make the spaces at both ends of the stored password visible; the reopened
        ' dialog must show the same text.
        Assert.Equal("OK|proxy.example.org:3128|proxyuser|[ pass word ];reopened: [ pass word ]", session.MongoDbAtlasEndpointProxy())
    End Sub

    <Fact>
    Public Sub TeamsChannelSavedUnchangedIsIgnored()
        Dim session = _program.Start(Of DialogSession)()

        Assert.Equal("unchanged: Ignore", session.TeamsChannelUnchanged())
    End Sub

    <Fact>
    Public Sub PoolEntryDialogsReturnEmailAddressAndRegistryValueRule()
        Dim session = _program.Start(Of DialogSession)()

        ' The address loses its surrounding spaces, the registry path its trailing backslash, and
        ' a non-number for a DWord value is refused before 42 is accepted.
        Assert.Equal("OK|Service desk|servicedesk@example.org|Mail of the service desk;invalid value refused;OK|Client installed|HKEY_LOCAL_MACHINE|SOFTWARE\Vendor\Client|Value|Version=42 (DWord)", session.PoolEntries())
    End Sub

    <Fact>
    Public Sub EDirectorySourceKeepsServerPortAndCredentials()
        Dim session = _program.Start(Of DialogSession)()

        ' The first part reads every entered field back from the returned source; the second
        ' expects its Credentials to be Nothing after the switch.
        Assert.Equal("OK|ldap.example.org|636|SSL|cn=admin,o=example|secret|Head office tree;default authentication: no credentials", session.EDirectorySource())
    End Sub

    <Fact>
    Public Sub SettingsAskBeforeDroppingAChangedSmtpPortOrSsl()
        Dim session = _program.Start(Of DialogSession)()

        ' Both a changed SMTP port and a flipped SSL box, each cancelled on a settings form of its
        ' own, must bring up the unsaved-changes prompt.
        Assert.Equal("port: asked;SSL: asked", session.SettingsCancelledAfterSmtpChange())
    End Sub
End Class

''' <summary>
''' Each public function drives one dialog or a chain of them as a user would, reads the Core
''' objects they hand back and folds the results into one string, so a test checks all steps with a
''' single Assert.Equal.
''' </summary>
Public Class DialogSession
    Inherits ProgramSession

    Public Function FileEndpoint() As String
        Dim result As New List(Of String)
        Using dialog = Shown(New frmFileEndpoint(RemarkGroupType.Default))
            dialog.txtTargetPath.Text = "/srv/aws/remarks.priradex"
            dialog.cbxPublishMethod.SelectedItem = Endpoints.FileEndpoint.FilePublishMethod.Replace
            dialog.numPublishTimeout.Value = 45
            ' Choosing the web output format turns the file into a script file.
            dialog.cbxOutputFormat.SelectedItem = OutputFormatType.web
            dialog.cbxWithWebClient.Checked = True
            Click(dialog.btnSave)
            Dim endpoint = dialog.FileEndpoint
            ' Fields are separated by |; the format type is followed by " with client" only when
            ' the returned web format has WithWebClient set.
            result.Add($"{dialog.DialogResult}|{endpoint.Path}|{endpoint.PublishMethod}|{endpoint.PublishTimeout}|{endpoint.OutputFormat.Type}{If(endpoint.OutputFormat.OfType(Of OutputFormatWeb)().WithWebClient, " with client", "")}")

            ' Opened on the endpoint just returned and saved untouched; the test expects Ignore
            ' rather than OK for this.
            Using unchanged = Shown(New frmFileEndpoint(RemarkGroupType.Default, endpoint))
                Click(unchanged.btnSave)
                result.Add("unchanged: " & unchanged.DialogResult.ToString)
            End Using

            ' A second endpoint may not write the file another group's endpoint writes.
            AddToAnotherGroup(endpoint)
            Using second = Shown(New frmFileEndpoint(RemarkGroupType.Default))
                ' The path the first endpoint was stored with, and the same web format, so both
                ' name one file.
                second.txtTargetPath.Text = "/srv/aws/remarks.js"
                second.cbxOutputFormat.SelectedItem = OutputFormatType.web
                Click(second.btnSave)
                ' A refusal shows as DialogResult still None and no endpoint handed back; any
                ' other outcome prints the DialogResult and the compared string differs.
                result.Add("in use: " & If(second.DialogResult = DialogResult.None AndAlso second.FileEndpoint Is Nothing, "refused", second.DialogResult.ToString))
            End Using
        End Using
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' Puts the endpoint in another remark group, so its target is in use.
    ''' </summary>
    Private Shared Sub AddToAnotherGroup(endpoint As Endpoints.PublishEndpoint)
        ' A fresh group keyed by a new Guid, holding the endpoint under the endpoint's own ID, is
        ' added to RemarkGroups.List, which is how these tests put a target in use.
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        group.Endpoints.Add(endpoint.ID, endpoint)
        RemarkGroups.List.Add(group.ID, group)
    End Sub

    Public Function WebDavEndpointInUse() As String
        ' Made through its Create function, as the program makes endpoints, then given the target
        ' the dialog will repeat.
        Dim endpoint = Endpoints.WebDavEndpoint.CreateWebDavEndpoint(Guid.NewGuid())
        endpoint.Target = New Uri("https://dav.example.org/aws/remarks.priradex")
        AddToAnotherGroup(endpoint)
        ' The same target; the slash at its end is dropped when the endpoint is saved.
        Using dialog = Shown(New frmWebDavEndpoint(RemarkGroupType.Default))
            dialog.txtTargetPath.Text = "https://dav.example.org/aws/remarks.priradex/"
            Click(dialog.btnSave)
            Return "in use: " & If(dialog.DialogResult = DialogResult.None AndAlso dialog.WebDavEndpoint Is Nothing, "refused", dialog.DialogResult.ToString)
        End Using
    End Function

    Public Function FtpEndpointInUse() As String
        Dim endpoint = Endpoints.FtpEndpoint.CreateFtpEndpoint(Guid.NewGuid())
        endpoint.Target = New Uri("ftp://ftp.example.org/aws/remarks.priradex")
        AddToAnotherGroup(endpoint)
        Dim result As New List(Of String)
        ' One target with the host in capitals, one with a trailing slash; each runs through a new
        ' dialog of its own.
        For Each target In {"ftp://FTP.example.org/aws/remarks.priradex", "ftp://ftp.example.org/aws/remarks.priradex/"}
            Using dialog = Shown(New frmFtpEndpoint(RemarkGroupType.Default))
                dialog.txtTargetPath.Text = target
                Click(dialog.btnSave)
                result.Add(target & ": " & If(dialog.DialogResult = DialogResult.None AndAlso dialog.FtpEndpoint Is Nothing, "refused", dialog.DialogResult.ToString))
            End Using
        Next
        Return String.Join(";", result)
    End Function

    Public Function AzureBlobEndpoint() As String
        Using dialog = Shown(New frmAzureBlobStorageEndpoint(RemarkGroupType.Default, Nothing))
            dialog.txtContainerUrl.Text = "http://127.0.0.1:10000/devstoreaccount1/remarks"
            dialog.txtRemarksFileName.Text = "remarks.priradex"
            dialog.txtAdminSasToken.Text = "sv=admin"
            dialog.txtClientSasToken.Text = "sv=client"
            Click(dialog.btnSave)
            Dim endpoint = dialog.AzureBlobStorageEndpoint
            ' The container URL is read back without a trailing slash, so the check holds whether
            ' or not the stored Uri ends in one; the encryption option and publication state are
            ' read as the dialog left them.
            Return $"{dialog.DialogResult}|{endpoint.AzureStorageContainerUrl.ToString.TrimEnd("/"c)}|{endpoint.RemarksFileName}|{endpoint.AdminSasToken.Value}|{endpoint.ClientSasToken.Value}|" &
                   $"{endpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption}|{If(endpoint.PendingPublication, "pending", "published")}"
        End Using
    End Function

    Public Function MongoDbAtlasEndpointProxy() As String
        Using dialog = Shown(New frmMongoDbAtlasEndpoint(RemarkGroupType.Default, Guid.NewGuid()))
            dialog.txtDataApiUrl.Text = "http://127.0.0.1/app/data-abcde/endpoint/data/v1"
            dialog.txtApplicationId.Text = "data-abcde"
            dialog.txtDataSource.Text = "Cluster0"
            dialog.txtDatabaseName.Text = "remarks"
            dialog.txtAdminApiKey.Text = "admin-key"
            dialog.txtClientApiKey.Text = "client-key"
            ' Specific proxy and specific credentials are chosen, which the casts below rely on:
            ' any other choice makes DirectCast throw.
            dialog.rdbProxySourceSpecific.Checked = True
            dialog.txtProxySpecificAddress.Text = "proxy.example.org"
            dialog.numProxyPort.Value = 3128
            dialog.rdbProxySpecificCredentialsSpecific.Checked = True
            dialog.txtProxySpecificUsername.Text = "proxyuser"
            ' Spaces at both ends belong to the password.
            dialog.txtProxySpecificPassword.Text = " pass word "
            Click(dialog.btnSave)
            Dim endpoint = dialog.MongoDbAtlasEndpoint
            Dim proxy = DirectCast(endpoint.ClientProxySettings.Proxy, ProxySpecific)
            Dim credentials = DirectCast(proxy.Credentials, ProxyCredentialsSpecific)
            ' The password is written in brackets so that lost leading or trailing spaces would
            ' show in the compared text.
            Dim result = $"{dialog.DialogResult}|{proxy.Address}:{proxy.Port}|{credentials.Username}|[{credentials.Password}]"

            Using edit = Shown(New frmMongoDbAtlasEndpoint(RemarkGroupType.Default, Guid.NewGuid(), endpoint))
                Return result & ";reopened: [" & edit.txtProxySpecificPassword.Text & "]"
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The channel is saved once with name, URI and an entry in every list, then reopened and saved
    ''' untouched, which must return Ignore.
    ''' </summary>
    Public Function TeamsChannelUnchanged() As String
        Dim channel As MicrosoftTeamsChannel
        Using dialog = Shown(New frmMicrosoftTeamsChannel())
            dialog.txtName.Text = "Operations"
            dialog.txtUri.Text = "https://example.org/hook"
            For Each box In {dialog.cmbChannelType, dialog.cbxLanguages, dialog.cbxTimezones}
                ' Each list gets its first entry only where the dialog did not preselect one, so
                ' the save has a value in every list.
                If box.SelectedItem Is Nothing Then box.SelectedIndex = 0
            Next
            Click(dialog.btnSave)
            channel = dialog.TeamsChannel
        End Using
        Using unchanged = Shown(New frmMicrosoftTeamsChannel(channel))
            Click(unchanged.btnSave)
            Return "unchanged: " & unchanged.DialogResult.ToString
        End Using
    End Function

    Public Function PoolEntries() As String
        Dim result As New List(Of String)
        Using dialog = Shown(New frmEmailAddress())
            dialog.txtName.Text = "Service desk"
            ' Spaces around the address, which the returned Address.Value is expected to lack.
            dialog.txtAddress.Text = " servicedesk@example.org "
            dialog.txtDescription.Text = "Mail of the service desk"
            Click(dialog.btnSave)
            result.Add($"{dialog.DialogResult}|{dialog.Address.Name}|{dialog.Address.Value}|{dialog.Address.Description}")
        End Using

        Using dialog = Shown(New frmRegistryEntry())
            dialog.txtName.Text = "Client installed"
            dialog.cbxHive.SelectedItem = "HKEY_LOCAL_MACHINE"
            ' Trailing backslash on the path; the returned entry is expected without it.
            dialog.txtPath.Text = "SOFTWARE\Vendor\Client\"
            dialog.cbxComparisonType.SelectedItem = RegistryComparisonType.Value
            dialog.txtValueName.Text = "Version"
            dialog.cbxValueType.SelectedItem = RegistryValueType.DWord
            dialog.cbxValueComparisonType.SelectedItem = RegistryValueComparisonType.Exact
            ' Not a number, so the DWord value is refused and the same dialog is saved again below
            ' with 42.
            dialog.txtValue.Text = "forty-two"
            Click(dialog.btnSave)
            ' A refusal keeps DialogResult at None; otherwise this step is missing from the result
            ' and the compared string differs.
            If dialog.DialogResult = DialogResult.None Then result.Add("invalid value refused")

            dialog.txtValue.Text = "42"
            Click(dialog.btnSave)
            Dim entry = dialog.RegistryEntry
            ' The DWord comparison value comes back as an integer value; the cast throws if it is
            ' of another kind.
            Dim value = DirectCast(entry.ComparisonValue, RegistryComparisonValueInteger)
            result.Add($"{dialog.DialogResult}|{entry.Name}|{entry.Hive}|{entry.Path}|{entry.ComparisonType}|{value.Name}={value.Value} ({value.Type})")
        End Using
        Return String.Join(";", result)
    End Function

    Public Function EDirectorySource() As String
        Dim result As New List(Of String)
        Using dialog = Shown(New frmEDirectorySource())
            dialog.txtServer.Text = "ldap.example.org"
            dialog.numPort.Value = 636
            dialog.cbxUseSSL.Checked = True
            dialog.rdbCredentials.Checked = True
            dialog.txtUsername.Text = "cn=admin,o=example"
            dialog.txtPassword.Text = "secret"
            dialog.txtNotice.Text = "Head office tree"
            Click(dialog.btnSave)
            Dim source = dialog.DirectoryService
            result.Add($"{dialog.DialogResult}|{source.Server}|{source.Port}|{If(source.UseSSL, "SSL", "plain")}|{source.Credentials.Username}|{source.Credentials.Password}|{source.Notice}")

            ' Switching an existing source back to default authentication drops its credentials.
            Using edit = Shown(New frmEDirectorySource(source))
                edit.rdbDefaultAuthentication.Checked = True
                Click(edit.btnSave)
                ' Credentials of Nothing prints "no credentials"; otherwise the kept user name is
                ' printed and the compare fails.
                result.Add("default authentication: " & If(edit.DirectoryService.Credentials Is Nothing, "no credentials", edit.DirectoryService.Credentials.Username))
            End Using
        End Using
        Return String.Join(";", result)
    End Function

    Public Function SettingsCancelledAfterSmtpChange() As String
        Dim result As New List(Of String)
        ' A server as a save stores it, so that only the change below differs.
        Settings.Instance.EmailSettings.Server = "smtp.example.org"
        For Each change In {"port", "SSL"}
            ' Drive fails when the unsaved-changes prompt does not come.
            Using dialog As New frmSettings()
                ' Cancel is pressed right after the change, which is what must bring up
                ' frmUnsavedChanges; that prompt's handler sets OK as its result.
                Drive(Sub() dialog.ShowDialog(),
                      [On](Of frmSettings)(Sub(d)
                                               ' SSL is flipped from whatever the form loaded, so
                                               ' it is a change either way; the port becomes 2525.
                                               If change = "port" Then d.txtEmailSmtpServerPort.Text = "2525" Else d.cbxSSL.Checked = Not d.cbxSSL.Checked
                                               Click(d.btnCancel)
                                           End Sub),
                      [On](Of frmUnsavedChanges)(Sub(prompt) prompt.DialogResult = DialogResult.OK))
            End Using
            ' Reached only when Drive returned, so the line records that the prompt came for this
            ' change.
            result.Add(change & ": asked")
        Next
        Return String.Join(";", result)
    End Function
End Class
