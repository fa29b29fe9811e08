' Lets the user create or edit a MongoDB Atlas endpoint for a remark group in a Windows Forms
' dialog, then test it and export its client settings. The constructor stores the endpoint being
' edited (Nothing for a new one), a shared key taken from that endpoint or freshly generated, and
' one dictionary per option group that maps each enum value to its radio button. Load then fills
' the controls, either from the endpoint or from fixed defaults. Save runs the validation rules in
' order and compares the controls against the endpoint, or against those defaults, to classify the
' changes. It then writes the controls into the endpoint and closes with OK, or closes with Ignore
' when nothing changed. The connection test and the client-settings export build their data from
' the same controls, so both reflect edits that have not been saved.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.UI.ExtensionMethods

Public Class frmMongoDbAtlasEndpoint
    ''' <summary>
    ''' Callout that validation failures, duplicate-endpoint errors and invalid input are shown in;
    ''' IsValidUserInput hides it again once every rule passes.
    ''' </summary>
    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)

    ''' <summary>
    ''' Stays Nothing while a new endpoint is being created; btnSave_Click assigns the created
    ''' instance on the first successful save, after which EndpointIsNew is False.
    ''' </summary>
    Private _mongoDbAtlasEndpoint As MongoDbAtlasEndpoint

    ''' <summary>
    ''' Read by the caller after the dialog closes; it holds the updated or newly created endpoint
    ''' only when the dialog result is OK.
    ''' </summary>
    Public ReadOnly Property MongoDbAtlasEndpoint As MongoDbAtlasEndpoint
        Get
            Return _mongoDbAtlasEndpoint
        End Get
    End Property

    ''' <summary>
    ''' SetupUI supports only RemarkGroupType.Default, so any other value passes construction but
    ''' throws NotImplementedException when the form loads.
    ''' </summary>
    Private ReadOnly _targetRemarkGroupType As RemarkGroupType
    ''' <summary>
    ''' Passed to the connection test and embedded in the exported client settings; it is never
    ''' edited in this dialog.
    ''' </summary>
    Private ReadOnly _remarkGroupId As Guid
    ''' <summary>
    ''' Fixed for the dialog's lifetime, so the saved endpoint, every test endpoint and every export
    ''' in one session share the same key.
    ''' </summary>
    Private ReadOnly _sharedKey As SecureString

    ''' <summary>No active certificate so 'encryption' option is disabled.</summary>
    Private ReadOnly _hasRemarkGroupActiveCertificate As Boolean

    ''' <summary>
    ''' Each dictionary is used both ways: indexing by enum value checks a button when loading, and
    ''' searching the values by reference turns the checked button back into an enum value. The
    ''' constructor replaces these instances with filled ones.
    ''' </summary>
    Private ReadOnly _encryptionOptionRadioButtonRelations As New Dictionary(Of EncryptionOption, RadioButton)
    Private ReadOnly _proxySourceRadioButtonRelations As New Dictionary(Of ProxySource, RadioButton)
    Private ReadOnly _proxyCredentialsSourceRadioButtonRelations As New Dictionary(Of ProxyCredentialsSource, RadioButton)

    ''' <summary>
    ''' Rule order matters: IsValidUserInput stops at the first failing rule, so only that field's
    ''' error is shown, and the duplicate check placed last runs only once the fields that make up
    ''' the collection id are non-blank.
    ''' </summary>
    Private _uiValidationRules As List(Of UIValidationRule)

    ''' <summary>
    ''' List of all available endpoints. Used to check for duplicate endpoints.
    ''' </summary>
    Private ReadOnly _existingMongoDbAtlasEndpoints As IReadOnlyCollection(Of MongoDbAtlasEndpoint)

    ''' <summary>
    ''' Derived from the field, so it turns False as soon as Save assigns a new endpoint.
    ''' </summary>
    Private ReadOnly Property EndpointIsNew As Boolean
        Get
            Return _mongoDbAtlasEndpoint Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only the remark group type and id are required; a missing endpoint means "create new", and a
    ''' missing endpoint list disables duplicate detection in effect.
    ''' </summary>
    Public Sub New(ByVal targetRemarkGroupType As RemarkGroupType, ByVal remarkGroupId As Guid, Optional mongoDbAtlasEndpoint As MongoDbAtlasEndpoint = Nothing,
                   Optional hasRemarkGroupActiveCertificate As Boolean = False, Optional existingMongoDbAtlasEndpoints As IReadOnlyCollection(Of MongoDbAtlasEndpoint) = Nothing)
        InitializeComponent()

        ' The key generator is called only when there is no endpoint or the endpoint has no shared
        ' key, so an edited endpoint keeps its key.
        _sharedKey = If(mongoDbAtlasEndpoint?.SharedKey, CreateEncryptionKeyBase64Encoded)
        _remarkGroupId = remarkGroupId
        _targetRemarkGroupType = targetRemarkGroupType
        _mongoDbAtlasEndpoint = mongoDbAtlasEndpoint
        _hasRemarkGroupActiveCertificate = hasRemarkGroupActiveCertificate

        ' Replaces Nothing with an empty list so EndpointAlreadyExists can call Any without a null
        ' check.
        _existingMongoDbAtlasEndpoints = If(existingMongoDbAtlasEndpoints, New List(Of MongoDbAtlasEndpoint))

        ' Relies on InitializeComponent having created the radio buttons; a value missing from any
        ' of these maps makes the indexer in InitializeEncryptionOption or
        ' InitializeClientProxySettings throw KeyNotFoundException.
        _encryptionOptionRadioButtonRelations = New Dictionary(Of EncryptionOption, RadioButton) From {
            {EncryptionOption.None, rdbEncryptionNone},
            {EncryptionOption.EncryptWithSharedKey, rdbEncryptionEncryptWithSharedKey},
            {EncryptionOption.Encrypt, rdbEncryptionEncrypt}
        }

        _proxySourceRadioButtonRelations = New Dictionary(Of ProxySource, RadioButton) From {
            {ProxySource.None, rdbProxySourceNone},
            {ProxySource.AutoDetect, rdbProxySourceAutoDetect},
            {ProxySource.Specific, rdbProxySourceSpecific}
        }

        _proxyCredentialsSourceRadioButtonRelations = New Dictionary(Of ProxyCredentialsSource, RadioButton) From {
            {ProxyCredentialsSource.None, _rdbProxySpecificCredentialsNone},
            {ProxyCredentialsSource.Specific, _rdbProxySpecificCredentialsSpecific}
        }

        ' Must follow InitializeComponent, because the required-field messages read the label
        ' texts while the rules are created, not when they are validated.
        _uiValidationRules = CreateUIValidationRules()
    End Sub

    Private Sub SetupUI()
        ' Runs from the Load handler, so every control already exists and the constructor fields
        ' are set.
        Icon = NativeMethods.IconFromBitmap(My.Resources.EndpointMongoDbAtlas)

        toolTipEncryptionNoActiveCertificate.SetToolTip(pbxEncryptionEncryptInfo, My.Resources.Endpoint_EncryptionOption_Encrypt_NoActiveCertificate)

        txtCollectionName.Text = "Data"

        Select Case _targetRemarkGroupType
            Case RemarkGroupType.Default
                lnkHelp.Target = Help.HelpLinkType.PublishMongoDbAtlasEndpoint
                ' The certificate-based encryption option can be selected only when the group has
                ' an active certificate; otherwise it is disabled and the info icon with its
                ' tooltip explains why.
                rdbEncryptionEncrypt.Enabled = _hasRemarkGroupActiveCertificate
                pbxEncryptionEncryptInfo.Visible = Not _hasRemarkGroupActiveCertificate
            Case Else
                Throw New NotImplementedException(_targetRemarkGroupType.ToString())
        End Select

        'when editing, setup inital values from mongo db atlas endpoint configuration
        If _mongoDbAtlasEndpoint IsNot Nothing Then
            txtDataApiUrl.Text = _mongoDbAtlasEndpoint.DataApiUrl.ToString().TrimEnd("/"c)
            txtApplicationId.Text = _mongoDbAtlasEndpoint.ApplicationId
            txtDataSource.Text = _mongoDbAtlasEndpoint.DataSource
            txtDatabaseName.Text = _mongoDbAtlasEndpoint.DatabaseName
            txtAdminApiKey.Text = _mongoDbAtlasEndpoint.AdminApiKey?.Value
            txtClientApiKey.Text = _mongoDbAtlasEndpoint.ClientApiKey?.Value
            txtClientSdkBaseUrl.Text = _mongoDbAtlasEndpoint.ClientSdkBaseUrl?.ToString()?.TrimEnd("/"c)
            txtPrePublishScript.Text = _mongoDbAtlasEndpoint.PrePublishScript
            txtPostPublishScript.Text = _mongoDbAtlasEndpoint.PostPublishScript

            ' Loaded into the NumericUpDown unchanged; a value outside the control's range would
            ' make the assignment throw.
            numExpiredRemarkPublicationOffset.Value = _mongoDbAtlasEndpoint.ExpiredRemarkPublicationOffset

            ' The endpoint's output format taken as OutputFormatDefault; its encryption option
            ' decides which encryption radio button is checked.
            Dim outputFormat = _mongoDbAtlasEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()

            InitializeEncryptionOption(outputFormat.EncryptionOption)

            InitializeClientProxySettings(_mongoDbAtlasEndpoint.ClientProxySettings)
        Else
            ' These defaults, shared-key encryption and no proxy, are exactly what
            ' GetEndpointModificationTypes treats as unchanged for a new endpoint.
            InitializeEncryptionOption(EncryptionOption.EncryptWithSharedKey)
            InitializeClientProxySettings()
        End If

        ' Puts focus on the first required field when the dialog opens.
        txtDataApiUrl.Select()
    End Sub

    Private Function IsValidUserInput() As Boolean
        ' TrueForAll stops at the first rule that returns False, so later rules, including their
        ' post actions, do not run for that attempt.
        Dim isValid = _uiValidationRules.TrueForAll(Function(vr) vr.Validate())
        ' When a rule fails, the callout it showed stays visible; it is hidden only after a fully
        ' successful pass.
        If isValid Then _cp.Hide()
        Return isValid
    End Function

    Private Function HasModifications() As Boolean
        Return GetEndpointModificationTypes().Any()
    End Function

    ''' <summary>
    ''' Compares the current values stored in the endpoint to the current values entered by the user on the UI.
    ''' </summary>
    ''' <returns>
    ''' An empty enumerable in case no modifications were detected.
    ''' Otherwise, returns the encountered modifications:
    ''' EndpointModificationType.ClientRelatedData: Changed values should be updated in the connection data file
    ''' EndpointModificationType.Other: Changes only affect w.bat related data (no need to update connection file content).
    ''' </returns>
    ''' <remarks>
    ''' This routine can not be used during a non modification call when there is no endpoint instance to compare with. 
    ''' As such, EndpointIsNew has to be checked before this function is called.
    ''' </remarks>
    Private Function GetEndpointModificationTypes() As IEnumerable(Of EndpointModificationType)
        ' Zero is the offset a new endpoint starts with, so any other value counts as a change.
        Const noChanges As Integer = 0

        ' A set keeps each modification type at most once, so the result holds zero, one or two
        ' entries.
        Dim modificationTypes = New HashSet(Of EndpointModificationType)

        ' For a new endpoint, any non-blank text or any radio selection other than the defaults
        ' chosen in SetupUI counts as a change. For example, typing only an application id yields
        ' {ClientRelatedData}, and closing with Cancel then asks about unsaved changes.
        If _mongoDbAtlasEndpoint Is Nothing Then
            'if no base endpoint instance exists, compare the UI values to the default values used for new endpoints instead
            If (Not String.IsNullOrWhiteSpace(txtApplicationId.Text) OrElse
                Not String.IsNullOrWhiteSpace(txtClientApiKey.Text) OrElse
                Not String.IsNullOrWhiteSpace(txtClientSdkBaseUrl.Text) OrElse
                Not rdbProxySourceNone.Checked OrElse
                Not rdbProxySpecificCredentialsNone.Checked) Then
                modificationTypes.Add(EndpointModificationType.ClientRelatedData)
            End If

            If (Not String.IsNullOrWhiteSpace(txtDataApiUrl.Text) OrElse
                Not String.IsNullOrWhiteSpace(txtDataSource.Text) OrElse
                Not String.IsNullOrWhiteSpace(txtDatabaseName.Text) OrElse
                Not String.IsNullOrWhiteSpace(txtAdminApiKey.Text) OrElse
                Not Convert.ToInt32(numExpiredRemarkPublicationOffset.Value).Equals(noChanges) OrElse
                Not rdbEncryptionEncryptWithSharedKey.Checked OrElse
                Not String.IsNullOrWhiteSpace(txtPrePublishScript.Text) OrElse
                Not String.IsNullOrWhiteSpace(txtPostPublishScript.Text)) Then
                modificationTypes.Add(EndpointModificationType.Other)
            End If
        Else
            Dim outputFormatDefault = _mongoDbAtlasEndpoint.OutputFormat.OfType(Of OutputFormatDefault)()

            ' UI text is trimmed and compared case-sensitively with the stored value, so " app1 "
            ' equals "app1" but "App1" does not.
            If Not txtApplicationId.Text.Trim.Equals(_mongoDbAtlasEndpoint.ApplicationId) OrElse
               Not Equals(New SecureString(txtClientApiKey.Text.Trim), _mongoDbAtlasEndpoint.ClientApiKey) OrElse
               Not Equals(txtClientSdkBaseUrl.Text.Trim.GetUriOrDefault(UriKind.Absolute), _mongoDbAtlasEndpoint.ClientSdkBaseUrl?.ToString()?.TrimEnd("/"c)) OrElse
               ClientProxySettingsAreModified(_mongoDbAtlasEndpoint.ClientProxySettings) Then
                modificationTypes.Add(EndpointModificationType.ClientRelatedData)
            End If

            ' Compares the stored URL with its trailing slash removed, matching how SetupUI filled
            ' the box and how UpdateEndpointByUIData stores it.
            If outputFormatDefault Is Nothing OrElse
               GetSelectedEncryptionOption() <> outputFormatDefault.EncryptionOption OrElse
               Not txtDataApiUrl.Text.Trim().Equals(_mongoDbAtlasEndpoint.DataApiUrl?.ToString()?.TrimEnd("/"c)) OrElse
               Not txtDataSource.Text.Trim.Equals(_mongoDbAtlasEndpoint.DataSource) OrElse
               Not txtDatabaseName.Text.Trim.Equals(_mongoDbAtlasEndpoint.DatabaseName) OrElse
               Not Equals(New SecureString(txtAdminApiKey.Text.Trim), _mongoDbAtlasEndpoint.AdminApiKey) OrElse
               Not Convert.ToInt32(numExpiredRemarkPublicationOffset.Value).Equals(_mongoDbAtlasEndpoint.ExpiredRemarkPublicationOffset) OrElse
               Not txtPrePublishScript.Text.Trim.Equals(_mongoDbAtlasEndpoint.PrePublishScript) OrElse
               Not txtPostPublishScript.Text.Trim.Equals(_mongoDbAtlasEndpoint.PostPublishScript) Then
                modificationTypes.Add(EndpointModificationType.Other)
            End If
        End If

        Return modificationTypes
    End Function

    ''' <summary>
    ''' Evaluates whether the user made any changes which affect the mongo db atlas endpoint connection.
    ''' </summary>
    ''' <param name="proxySettings">The proxy settings which are contained in the endpoint.</param>
    Private Function ClientProxySettingsAreModified(proxySettings As ProxySettings) As Boolean
        ' The stored settings must be present; the comparison needs the stored proxy source.
        If proxySettings Is Nothing Then Throw New ArgumentNullException(NameOf(proxySettings))

        ' A different proxy source counts as modified without looking at any address, port or
        ' credential.
        If GetSelectedProxySource() <> proxySettings.Proxy.Source Then Return True

        If proxySettings.Proxy.Source = ProxySource.Specific Then
            Dim proxySpecific = DirectCast(proxySettings.Proxy, ProxySpecific)

            ' The address is compared ignoring case, so "Proxy.Local" and "proxy.local" are the
            ' same. A stored endpoint without a port always counts as modified, and the port is
            ' compared as a Decimal with the NumericUpDown value.
            If Not String.Equals(proxySpecific.Address, txtProxySpecificAddress.Text, StringComparison.InvariantCultureIgnoreCase) OrElse
                    proxySpecific.Port Is Nothing OrElse Decimal.Compare(proxySpecific.Port.Value, numProxyPort.Value) <> 0 OrElse
                    GetSelectedProxyCredentialsSource() <> proxySpecific.Credentials.Source Then
                Return True
            End If

            ' Username and password are compared exactly, with case and without trimming, only
            ' when stored credentials are Specific.
            If proxySpecific.Credentials.Source = ProxyCredentialsSource.Specific Then
                Dim proxyCredentialsSpecific = DirectCast(proxySpecific.Credentials, ProxyCredentialsSpecific)

                If Not String.Equals(proxyCredentialsSpecific.Username, txtProxySpecificUsername.Text) OrElse
                   Not String.Equals(proxyCredentialsSpecific.Password, txtProxySpecificPassword.Text) Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    Private Function GetSelectedEncryptionOption() As EncryptionOption
        Dim rdb = GetSelectedEncryptionOptionRadioButton()
        ' When no radio button in the group is checked, the result falls back to None rather than
        ' throwing; the proxy and credentials getters below follow the same pattern.
        Return If(rdb IsNot Nothing, GetEncryptionOptionByRadioButton(rdb), EncryptionOption.None)
    End Function

    Private Function GetSelectedProxySource() As ProxySource
        Dim rdb = GetSelectedProxySourceRadioButton()
        Return If(rdb IsNot Nothing, GetProxySourceByRadioButton(rdb), ProxySource.None)
    End Function

    Private Function GetSelectedProxyCredentialsSource() As ProxyCredentialsSource
        Dim rdb = GetSelectedProxyCredentialsSourceRadioButton()
        Return If(rdb IsNot Nothing, GetProxyCredentialsSourceByRadioButton(rdb), ProxyCredentialsSource.None)
    End Function

    Private Sub InitializeEncryptionOption(encryptionOption As EncryptionOption)
        ' Checking the button unchecks the others in its container, so one call sets the whole
        ' group.
        _encryptionOptionRadioButtonRelations(encryptionOption).Checked = True
    End Sub

    Private Function GetSelectedEncryptionOptionRadioButton() As RadioButton
        Return GetSelectedRadioButton(_encryptionOptionRadioButtonRelations.Values)
    End Function

    Private Function GetEncryptionOptionByRadioButton(radioButton As RadioButton) As EncryptionOption
        If radioButton Is Nothing Then Throw New ArgumentNullException(NameOf(radioButton))

        ' The match is by reference; a button that is not in the map yields the default
        ' KeyValuePair, whose key is the enum's zero value.
        Return _encryptionOptionRadioButtonRelations.FirstOrDefault(Function(kvp) kvp.Value Is radioButton).Key
    End Function

    Private Sub InitializeClientProxySettings(Optional proxySettings As ProxySettings = Nothing)
        ' A missing settings object, a missing proxy, or the None and AutoDetect sources all reset
        ' credentials to None, and a missing source checks the None button.
        If proxySettings?.Proxy Is Nothing OrElse proxySettings.Proxy.Source = ProxySource.None OrElse proxySettings.Proxy.Source = ProxySource.AutoDetect Then
            _proxySourceRadioButtonRelations(If(proxySettings?.Proxy?.Source, ProxySource.None)).Checked = True
            _proxyCredentialsSourceRadioButtonRelations(ProxyCredentialsSource.None).Checked = True
        Else
            ' The source button is checked before the address and port are filled, because its
            ' CheckedChanged handler clears those fields whenever Specific is not checked.
            _proxySourceRadioButtonRelations(proxySettings.Proxy.Source).Checked = True

            ' Only Specific is expected in this branch; any other source reaches the
            ' NotImplementedException.
            If proxySettings.Proxy.Source = ProxySource.Specific Then
                Dim proxySpecific = DirectCast(proxySettings.Proxy, ProxySpecific)
                txtProxySpecificAddress.Text = proxySpecific.Address.Trim()
                ' With no stored port the NumericUpDown keeps its current value.
                If proxySpecific.Port IsNot Nothing Then numProxyPort.Value = proxySpecific.Port.Value

                Dim credentialsSource = proxySpecific.Credentials.Source
                ' Checked before username and password are filled for the same reason as the
                ' source button: the credentials handler clears both boxes when Specific is not
                ' checked.
                _proxyCredentialsSourceRadioButtonRelations(credentialsSource).Checked = True

                Select Case credentialsSource
                    Case ProxyCredentialsSource.Specific
                        Dim proxyCredentialsSpecific = DirectCast(proxySpecific.Credentials, ProxyCredentialsSpecific)

                        txtProxySpecificUsername.Text = proxyCredentialsSpecific.Username.Trim()
                        txtProxySpecificPassword.Text = proxyCredentialsSpecific.Password
                    Case ProxyCredentialsSource.None
                    ' Credential sources other than None and Specific are not supported and throw.
                    Case Else
                        Throw New NotImplementedException("392E")
                End Select
            Else
                Throw New NotImplementedException("392E")
            End If
        End If
    End Sub

    Private Function GetSelectedProxySourceRadioButton() As RadioButton
        Return GetSelectedRadioButton(_proxySourceRadioButtonRelations.Values)
    End Function

    Private Function GetProxySourceByRadioButton(radioButton As RadioButton) As ProxySource
        If radioButton Is Nothing Then Throw New ArgumentNullException(NameOf(radioButton))

        Return _proxySourceRadioButtonRelations.FirstOrDefault(Function(kvp) kvp.Value Is radioButton).Key
    End Function

    Private Function GetSelectedProxyCredentialsSourceRadioButton() As RadioButton
        Return GetSelectedRadioButton(_proxyCredentialsSourceRadioButtonRelations.Values)
    End Function

    Private Function GetProxyCredentialsSourceByRadioButton(radioButton As RadioButton) As ProxyCredentialsSource
        If radioButton Is Nothing Then Throw New ArgumentNullException(NameOf(radioButton))

        Return _proxyCredentialsSourceRadioButtonRelations.FirstOrDefault(Function(kvp) kvp.Value Is radioButton).Key
    End Function

    Private Function GetSelectedRadioButton(radioButtons As IEnumerable(Of RadioButton)) As RadioButton
        If radioButtons Is Nothing Then Throw New ArgumentNullException(NameOf(radioButtons))

        ' Returns Nothing when no button in the group is checked; callers turn that into the None
        ' value.
        Return radioButtons.FirstOrDefault(Function(rdb) rdb.Checked)
    End Function

    ''' <summary>
    ''' Arguments are checked when the rules are built in the constructor, so a missing control or
    ''' message fails at construction rather than during validation.
    ''' </summary>
    Private Function CreateDefaultPostValidationAction(controlDisplayingError As Control, errorMessage As String) As Action(Of UIValidationRule, Boolean)
        If controlDisplayingError Is Nothing Then Throw New ArgumentNullException(NameOf(controlDisplayingError))
        If String.IsNullOrWhiteSpace(errorMessage) Then Throw New ArgumentException($"'{NameOf(errorMessage)}' cannot be null or whitespace.", NameOf(errorMessage))

        Return Sub(UIValidationRule, isValid)
                   ' On success only the error icon is cleared; the callout is hidden by
                   ' IsValidUserInput once all rules pass.
                   If isValid Then
                       errProvider.SetError(controlDisplayingError, String.Empty)
                   Else
                       ' Switches to the tab that holds the control so the error icon and callout
                       ' are visible. A control anywhere under tabExtended selects that tab, and
                       ' every other control selects tabGeneral.
                       tbcContentTabs.SelectedTab = If(IsChildOf(controlDisplayingError, tabExtended), tabExtended, tabGeneral)
                       errProvider.SetError(controlDisplayingError, errorMessage)

                       _cp.Show(Me, My.Resources.Common_IncompleteInput, errorMessage, False)
                   End If
               End Sub
    End Function

    ''' <summary>
    ''' Displays a callout on post validation in case a duplicate endpoint was detected (see <see cref="EndpointAlreadyExists"/>).
    ''' </summary>
    Private Sub HandleErrorOnDuplicateEndpoint(uiValidationRule As UIValidationRule, isValid As Boolean)
        If uiValidationRule Is Nothing Then Throw New ArgumentNullException(NameOf(uiValidationRule))
        If Not isValid Then _cp.Show(Me, My.Resources.Common_InvalidInput, My.Resources.Common_InvalidInput_EndpointInUse, False)
    End Sub

    ''' <summary>
    ''' Displays a callout on post validation in case the remarks file url is invalid.
    ''' </summary>
    ''' <remarks>The post action of txtRemarkFileUrl is not implemented here to ensure storing the correct value and not the modified one.</remarks>
    Private Sub HandleErrorOnInvalidRemarksFileUrl(uiValidationRule As UIValidationRule, isValid As Boolean)
        If uiValidationRule Is Nothing Then Throw New ArgumentNullException(NameOf(uiValidationRule))
        If Not isValid Then _cp.Show(Me, My.Resources.Common_InvalidInput, My.Resources.Common_InvalidUrl, False)
    End Sub

    Private Function CreateUIValidationRules() As List(Of UIValidationRule)
        Dim uiValidationRules As New List(Of UIValidationRule)

        ' The raw, untrimmed text must parse as an absolute URI, so "example.com" without a scheme
        ' fails, and UpdateEndpointByUIData can then build its Uri.
        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Uri.TryCreate(txtDataApiUrl.Text, UriKind.Absolute, Nothing),
                                 CreateDefaultPostValidationAction(lblDataApiUrl, My.Resources.Common_InvalidUrl),
                                 Nothing
                             ))

        ' The message is built once from the label with its trailing colon removed, so
        ' "Application ID:" becomes "Application ID" inside the required-field text.
        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Not String.IsNullOrWhiteSpace(txtApplicationId.Text),
                                 CreateDefaultPostValidationAction(lblApplicationId, String.Format(My.Resources.Common_RequiredField, lblApplicationId.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Not String.IsNullOrWhiteSpace(txtDataSource.Text),
                                 CreateDefaultPostValidationAction(lblDataSource, String.Format(My.Resources.Common_RequiredField, lblDataSource.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Not String.IsNullOrWhiteSpace(txtDatabaseName.Text),
                                 CreateDefaultPostValidationAction(lblDatabaseName, String.Format(My.Resources.Common_RequiredField, lblDatabaseName.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Not String.IsNullOrWhiteSpace(txtAdminApiKey.Text),
                                 CreateDefaultPostValidationAction(lblAdminApiKey, String.Format(My.Resources.Common_RequiredField, lblAdminApiKey.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Not String.IsNullOrWhiteSpace(txtClientApiKey.Text),
                                 CreateDefaultPostValidationAction(lblClientApiKey, String.Format(My.Resources.Common_RequiredField, lblClientApiKey.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        ' The client SDK base URL is optional: blank text passes, and anything else must be an
        ' absolute URI.
        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr)
                                     If Not String.IsNullOrWhiteSpace(txtClientSdkBaseUrl.Text) Then
                                         Return Uri.TryCreate(txtClientSdkBaseUrl.Text, UriKind.Absolute, Nothing)
                                     End If
                                     Return True
                                 End Function,
                                 CreateDefaultPostValidationAction(lblClientSdkBaseUrl, My.Resources.Common_InvalidUrl),
                                 Nothing
                             ))

        ' An address is required only when the Specific proxy source is checked.
        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) rdbProxySourceNone.Checked OrElse rdbProxySourceAutoDetect.Checked OrElse Not String.IsNullOrWhiteSpace(txtProxySpecificAddress.Text),
                                 CreateDefaultPostValidationAction(lblProxyAddress, String.Format(My.Resources.Common_RequiredField, lblProxyAddress.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        ' Username and password are required only when Specific credentials are checked; leaving
        ' the Specific proxy source forces credentials to None, so these rules then pass.
        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) rdbProxySpecificCredentialsNone.Checked OrElse Not String.IsNullOrWhiteSpace(txtProxySpecificUsername.Text),
                                 CreateDefaultPostValidationAction(lblProxyUsername, String.Format(My.Resources.Common_RequiredField, lblProxyUsername.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) rdbProxySpecificCredentialsNone.Checked OrElse Not String.IsNullOrWhiteSpace(txtProxySpecificPassword.Text),
                                 CreateDefaultPostValidationAction(lblProxyPassword, String.Format(My.Resources.Common_RequiredField, lblProxyPassword.Text.TrimEnd(":"c))),
                                 Nothing
                             ))

        ' Runs last, when application id, data source and database name have already passed their
        ' required-field rules.
        uiValidationRules.Add(New UIValidationRule(
                                 Function(vr) Not EndpointAlreadyExists(GetMongoDbCollectionIdFromUI()),
                                 AddressOf HandleErrorOnDuplicateEndpoint,
                                 Nothing
                             ))

        Return uiValidationRules
    End Function

    ''' <summary>
    ''' Gets a unique identifier by which the endpoint can easily be identified by other existing endpoints.
    ''' </summary>
    Private Function GetMongoDbCollectionIdFromUI() As String
        ' Built from the trimmed values, so two endpoints that differ only in surrounding
        ' whitespace produce the same id and count as duplicates.
        Return MongoDbAtlasEndpoint.GetCollectionId(txtApplicationId.Text.Trim(), txtDataSource.Text.Trim(), txtDatabaseName.Text.Trim())
    End Function

    Private Function EndpointAlreadyExists(mongoDbCollectionId As String) As Boolean
        'Remark: If 'MongoDbAtlasEndpoint' is an edit of an already existing endpoint, exclude its exact copy.
        If String.IsNullOrWhiteSpace(mongoDbCollectionId) Then Throw New ArgumentException($"'{NameOf(mongoDbCollectionId)}' cannot be null or whitespace.", NameOf(mongoDbCollectionId))

        ' Null entries are skipped, and the endpoint being edited is excluded by ID, so saving it
        ' again with its own id is not reported as a duplicate. For a new endpoint every entry is
        ' compared.
        Return _existingMongoDbAtlasEndpoints.Any(Function(e) e IsNot Nothing AndAlso (MongoDbAtlasEndpoint Is Nothing OrElse e.ID <> MongoDbAtlasEndpoint.ID) AndAlso e.GetCollectionId().Equals(mongoDbCollectionId))
    End Function

    ''' <summary>
    ''' Mutates the given endpoint in place and returns it; Save passes the real endpoint, while the
    ''' connection test passes a throwaway one. It expects input that has already passed
    ''' IsValidUserInput.
    ''' </summary>
    Private Function UpdateEndpointByUIData(endpoint As MongoDbAtlasEndpoint) As MongoDbAtlasEndpoint
        If endpoint Is Nothing Then Throw New ArgumentNullException(NameOf(endpoint))

        ' Relies on the URL rule: New Uri throws if the text is not an absolute URI.
        endpoint.DataApiUrl = New Uri(txtDataApiUrl.Text.Trim.TrimEnd("/"c))
        endpoint.ApplicationId = txtApplicationId.Text.Trim()
        endpoint.DataSource = txtDataSource.Text.Trim()
        endpoint.DatabaseName = txtDatabaseName.Text.Trim()
        ' Both keys are stored trimmed, matching the trimmed values GetEndpointModificationTypes
        ' compares them with.
        endpoint.AdminApiKey = New SecureString(txtAdminApiKey.Text.Trim())
        endpoint.ClientApiKey = New SecureString(txtClientApiKey.Text.Trim())
        endpoint.ClientSdkBaseUrl = txtClientSdkBaseUrl.Text.Trim.TrimEnd("/"c).GetUriOrDefault(UriKind.Absolute)
        ' Always replaces the proxy settings with a new object built from the current radio and
        ' text state.
        endpoint.ClientProxySettings = CreateClientProxySettingsFromUi()

        endpoint.ExpiredRemarkPublicationOffset = Convert.ToInt32(numExpiredRemarkPublicationOffset.Value)

        endpoint.PrePublishScript = txtPrePublishScript.Text.Trim()
        endpoint.PostPublishScript = txtPostPublishScript.Text.Trim()

        ' Replaces any existing output format with an OutputFormatDefault for the selected option.
        endpoint.OutputFormat = New OutputFormatDefault(GetSelectedEncryptionOption())

        Return endpoint
    End Function

    Private Function CreateClientProxySettingsFromUi() As ProxySettings
        Dim proxySource = GetSelectedProxySource()
        Dim proxy As Proxy

        ' None and AutoDetect carry no address, port or credentials.
        If proxySource = ProxySource.None OrElse proxySource = ProxySource.AutoDetect Then
            proxy = proxy.Create(proxySource)
        ElseIf proxySource = ProxySource.Specific Then
            Dim proxyCredentialsSource = GetSelectedProxyCredentialsSource()
            Dim proxyCredentials As ProxyCredentials

            Select Case proxyCredentialsSource
                Case ProxyCredentialsSource.None
                    proxyCredentials = proxyCredentials.Create(ProxyCredentialsSource.None)

                Case ProxyCredentialsSource.Specific
                    ' The username is trimmed and the password is kept exactly as typed, so spaces
                    ' in a password are kept.
                    proxyCredentials = ProxyCredentialsSpecific.Create(ProxyCredentialsSource.Specific, txtProxySpecificUsername.Text.Trim(), txtProxySpecificPassword.Text)
                Case Else
                    Throw New NotImplementedException("278B")
            End Select

            ' The NumericUpDown value is converted to Integer and always stored, so the Specific
            ' source gets a port even when it is 0.
            proxy = ProxySpecific.Create(proxySource, txtProxySpecificAddress.Text.Trim, proxyCredentials, New Integer?(Convert.ToInt32(numProxyPort.Value)))
        Else
            ' Any source other than None, AutoDetect or Specific throws.
            Throw New NotImplementedException("278B")
        End If

        Return New ProxySettings(proxy)
    End Function

    ''' <summary>
    ''' Evaluates the specified <paramref name="errorReason"/> and returns an approriate error message.
    ''' </summary>
    ''' <param name="errorReason">The specific error which occured during the endpoint configuration test.</param>
    Private Shared Function GetErrorMessageByMongoDbAtlasTestResult(ByVal errorReason As MongoDbAtlasConfigurationTestFailedReason) As String
        Dim errorMessage As String

        ' Known failure reasons map to resource messages; any other reason falls back to the enum
        ' name as text.
        Select Case errorReason
            Case MongoDbAtlasConfigurationTestFailedReason.DocumentNotAdded
                errorMessage = My.Resources.frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotAdded
            Case MongoDbAtlasConfigurationTestFailedReason.DocumentNotRetrieved
                errorMessage = My.Resources.frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotRetrieved
            Case MongoDbAtlasConfigurationTestFailedReason.DocumentNotDeleted
                errorMessage = My.Resources.frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotDeleted
            Case Else
                errorMessage = errorReason.ToString
        End Select

        Return errorMessage
    End Function

    Private Sub ShowConnectionTestProgress()
        ' Disabling the button prevents a second test from starting while one is running.
        btnConnectionTest.Enabled = False

        pbxStatus.Image = My.Resources.Loading
        pbxStatus.Visible = True

        lnkStatus.Text = My.Resources.Common_BlockReason_Connecting
        lnkStatus.Enabled = False
        lnkStatus.Visible = True
        ' Clearing the tag stops a previous test's exception from being shown while this test
        ' runs.
        lnkStatus.Tag = Nothing

        pnlConnectionTest.Visible = True
    End Sub

    Private Sub ShowConnectionTestResult(ByVal message As String, Optional ByVal ex As Exception = Nothing)
        If message Is Nothing Then Throw New ArgumentNullException(NameOf(message))
        btnConnectionTest.Enabled = True

        lnkStatus.Text = message
        ' The link is enabled only when an exception is attached, so clicking it opens the error
        ' details held in the tag.
        If (ex IsNot Nothing) Then
            pbxStatus.Image = My.Resources.Warning
            lnkStatus.Enabled = True
            lnkStatus.Tag = ex
        Else
            pbxStatus.Image = My.Resources.Information
            lnkStatus.Enabled = False
        End If
    End Sub

    Private Function CreateExportClientSettingsFileDialog() As SaveFileDialog
        ' The extension comes from the core constants, and AddExtension appends it when the user
        ' types a name without one.
        Return New SaveFileDialog With {
            .AddExtension = True,
            .CheckPathExists = True,
            .DefaultExt = Core.Constants.ClientMongoDbAtlasSettingsFileExtension,
            .Filter = String.Format(My.Resources.Common_ClientMongoDbAtlasSettingsFileFilter, Core.Constants.ClientMongoDbAtlasSettingsFileExtension),
            .FileName = "settings" & Core.Constants.ClientMongoDbAtlasSettingsFileExtension
        }
    End Function

    Private Function CreateEncryptionKeyBase64Encoded() As SecureString
        ' Wraps the generated base64 AES key so the shared key is handled as a SecureString
        ' everywhere in this form.
        Return New SecureString(Encryption.GenerateAesKeyBase64Encoded())
    End Function

    Private Function PromptContinueSaveOnChangedConfiguration() As Boolean
        ' The second button (No) is the default, so pressing Enter does not confirm the change.
        Return MessageBox.Show(Owner, My.Resources.Common_EndpointConfigurationChanged_WarnUserMessage, My.Resources.Common_ProductName,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    Public Shared Function IsChildOf(control As Control, parent As Control) As Boolean
        ' Walks up the Parent chain recursively; it returns True when parent appears anywhere
        ' above the control and False for a control with no parent.
        Return (control.Parent IsNot Nothing AndAlso Equals(control.Parent, parent)) OrElse (control.Parent IsNot Nothing AndAlso IsChildOf(control.Parent, parent))
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Invalid input leaves DialogResult unset, so the dialog stays open with the callout
        ' showing.
        If IsValidUserInput() Then
            Dim modificationTypes = GetEndpointModificationTypes()

            ' With no changes the result is Ignore, the endpoint is not touched, and the caller
            ' can tell "unchanged" apart from "saved".
            If modificationTypes.Any Then
                ' The confirmation appears only when an existing endpoint changes client-related
                ' data; declining returns without saving and keeps the dialog open.
                If Not EndpointIsNew AndAlso modificationTypes.Contains(EndpointModificationType.ClientRelatedData) AndAlso Not PromptContinueSaveOnChangedConfiguration() Then
                    Return
                End If

                ' A new endpoint gets a new Guid and the dialog's shared key only here, after
                ' validation and confirmation have succeeded.
                If _mongoDbAtlasEndpoint Is Nothing Then _mongoDbAtlasEndpoint = MongoDbAtlasEndpoint.CreateMongoDbAtlasEndpoint(Guid.NewGuid, _sharedKey)
                UpdateEndpointByUIData(_mongoDbAtlasEndpoint)

                DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.Ignore
            End If
        End If
    End Sub

    Private Sub frmMongoDbAtlasEndpoint_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'prompt warning in case any unsaved changes were detected
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso DialogResult = DialogResult.Cancel AndAlso HasModifications() Then
            Dim dialogUnsavedChanges As New frmUnsavedChanges()

            If dialogUnsavedChanges.ShowDialog() = DialogResult.OK Then
                ' Confirming the discard lets the close go ahead as Cancel; any other answer
                ' cancels the close and keeps the edits.
                DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
            dialogUnsavedChanges.Dispose()
        End If
    End Sub

    Private Sub frmMongoDbAtlasEndpoint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupUI()
    End Sub

    Private Sub btnConnectionTest_Click(sender As Object, e As EventArgs) Handles btnConnectionTest.Click
        TestMongoDbAtlasConfiguration()
    End Sub

    Private Sub lnkStatus_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkStatus.LinkClicked
        ' The tag holds an exception only after a failed test, set by ShowConnectionTestResult.
        If TypeOf (lnkStatus.Tag) Is Exception Then
            Dim ex As Exception = DirectCast(lnkStatus.Tag, Exception)
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex, lnkStatus.Text)
        End If
    End Sub

    Private Sub btnExportClientConnectionSettings_Click(sender As Object, e As EventArgs) Handles btnExportClientConnectionSettings.Click
        ' Validates first so the export never uses incomplete values; a failed rule shows its
        ' callout and no file dialog opens.
        If IsValidUserInput() Then
            Dim exportDialog = CreateExportClientSettingsFileDialog()

            If exportDialog.ShowDialog(Me) = DialogResult.OK Then
                ' Builds the encrypted content from the current controls, the remark group id and
                ' the shared key, not from the saved endpoint.
                Dim cipherText = MongoDbAtlasEndpoint.CreateEncryptedClientExportSettings(txtApplicationId.Text.Trim(), New SecureString(txtClientApiKey.Text.Trim()),
                                                                                          MongoDbAtlasEndpoint.GetUnknownClientSdkUrlOrDefault(txtClientSdkBaseUrl.Text.Trim.GetUriOrDefault(UriKind.Absolute)),
                                                                                          _remarkGroupId, _sharedKey, CreateClientProxySettingsFromUi)

                Try
                    'write the settings to disk
                    IO.File.WriteAllText(exportDialog.FileName, cipherText, New System.Text.UTF8Encoding(True))
                Catch ex As Exception
                    ' A write failure is logged and shown to the user; the dialog stays open so
                    ' the export can be retried.
                    Logger.Instance.Log(ex, "8FC4")
                    PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires for both the button losing and the button gaining the check, so the panel always
    ''' follows the current state of rdbProxySourceSpecific.
    ''' </summary>
    Private Sub rdbProxySource_CheckedChanged(sender As Object, e As EventArgs) Handles rdbProxySourceSpecific.CheckedChanged, rdbProxySourceAutoDetect.CheckedChanged, rdbProxySourceNone.CheckedChanged
        tlpProxySpecificSettings.Enabled = rdbProxySourceSpecific.Checked

        ' Leaving Specific clears the address, resets the port to 0 and forces credentials to
        ' None, which in turn clears username and password through the credentials handler.
        If Not rdbProxySourceSpecific.Checked Then
            txtProxySpecificAddress.Text = String.Empty
            numProxyPort.Value = 0
            rdbProxySpecificCredentialsNone.Checked = True
        End If
    End Sub

    Private Sub rdbProxySpecificCredentials_CheckedChanged(sender As Object, e As EventArgs) Handles rdbProxySpecificCredentialsSpecific.CheckedChanged, rdbProxySpecificCredentialsNone.CheckedChanged
        tlpProxySpecificCredentialsSpecificSettings.Enabled = rdbProxySpecificCredentialsSpecific.Checked

        ' Clearing keeps hidden credentials out of validation and out of the settings built from
        ' the controls.
        If Not rdbProxySpecificCredentialsSpecific.Checked Then
            txtProxySpecificUsername.Text = String.Empty
            txtProxySpecificPassword.Text = String.Empty
        End If
    End Sub

    Private Sub numProxyPort_Leave(sender As Object, e As EventArgs) Handles numProxyPort.Leave
        ' Rewrites the displayed text from Value when focus leaves, so the box shows the number
        ' that is actually used.
        numProxyPort.Text = numProxyPort.Value.ToString
    End Sub

    ''' <summary>
    ''' Tests the current mongo db atlas endpoint configuration by adding and retrieving a test document to the specified endpoint.
    ''' </summary>
    Private Async Sub TestMongoDbAtlasConfiguration()
        ' Invalid input shows its callout and no test starts.
        If Not IsValidUserInput() Then Return

        ' Controls are only touched on the UI thread. Only the test itself runs in the background.
        ShowConnectionTestProgress()

        Try
            'sometimes, even for a valid datasource url, this returns immediately
            'in such case, slow things down a bit to give the user a chance to see that something is actually happening...
            Await Task.Delay(TimeSpan.FromMilliseconds(100.0))

            ' A throwaway endpoint with a new Guid and the dialog's shared key, so testing never
            ' changes the endpoint being edited.
            Dim testEndpoint = UpdateEndpointByUIData(MongoDbAtlasEndpoint.CreateMongoDbAtlasEndpoint(Guid.NewGuid, _sharedKey))
            ' The configuration test runs on the thread pool, and the Await returns to the UI
            ' thread for the status updates below.
            Dim configurationTestResult = Await Task.Run(Function() testEndpoint.ExecuteEndpointConfigurationTest(_remarkGroupId))

            ' The form may have been closed while the test ran; returning avoids touching disposed
            ' controls.
            If IsDisposed Then Return

            If configurationTestResult.Success Then
                ShowConnectionTestResult(My.Resources.Common_ConnectionSuccessful, Nothing)
            Else
                ' Logs the failure using the exception's Source, then shows the reason's message
                ' with the exception attached so the link can open its details.
                Logger.Instance.Log(configurationTestResult.Exception, configurationTestResult.Exception.Source)
                ShowConnectionTestResult(GetErrorMessageByMongoDbAtlasTestResult(configurationTestResult.Data), configurationTestResult.Exception)
            End If
        Catch ex As Exception
            ' Also catches failures thrown while building the test endpoint, and updates the
            ' status only if the form still exists.
            Logger.Instance.Log(ex, ex.Source)
            If Not IsDisposed Then ShowConnectionTestResult(ex.Message, ex)
        End Try
    End Sub

End Class
