Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property frmFtpEndpoint_TargetPath_Watermark_Default() As String
            Get
                Return ResourceManager.GetString("frmFtpEndpoint_TargetPath_Watermark_Default", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFtpEndpoint_TargetPath_Watermark_Web() As String
            Get
                Return ResourceManager.GetString("frmFtpEndpoint_TargetPath_Watermark_Web", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHyperlink_InvalidLinkPattern() As String
            Get
                Return ResourceManager.GetString("frmHyperlink_InvalidLinkPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHyperlink_Title_CreateHyperlink() As String
            Get
                Return ResourceManager.GetString("frmHyperlink_Title_CreateHyperlink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHyperlink_Title_EditHyperlink() As String
            Get
                Return ResourceManager.GetString("frmHyperlink_Title_EditHyperlink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_IsValidUserInput_ErrorInvalidIpAddress() As String
            Get
                Return ResourceManager.GetString("frmIp_IsValidUserInput_ErrorInvalidIpAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_IsValidUserInput_ErrorInvalidIpRange() As String
            Get
                Return ResourceManager.GetString("frmIp_IsValidUserInput_ErrorInvalidIpRange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_IsValidUserInput_ErrorInvalidLowerAddress() As String
            Get
                Return ResourceManager.GetString("frmIp_IsValidUserInput_ErrorInvalidLowerAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_IsValidUserInput_ErrorInvalidUpperAddress() As String
            Get
                Return ResourceManager.GetString("frmIp_IsValidUserInput_ErrorInvalidUpperAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_IsValidUserInput_ErrorStartAddressEqualsEndAddress() As String
            Get
                Return ResourceManager.GetString("frmIp_IsValidUserInput_ErrorStartAddressEqualsEndAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_SaveIpClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmIp_SaveIpClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_SaveIpClick_MessageBoxIpAddressExistsBody() As String
            Get
                Return ResourceManager.GetString("frmIp_SaveIpClick_MessageBoxIpAddressExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_SaveIpClick_MessageBoxIpRangeExistsBody() As String
            Get
                Return ResourceManager.GetString("frmIp_SaveIpClick_MessageBoxIpRangeExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_Title_CreateIp() As String
            Get
                Return ResourceManager.GetString("frmIp_Title_CreateIp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIp_Title_EditIp() As String
            Get
                Return ResourceManager.GetString("frmIp_Title_EditIp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIpGroup_SaveIpGroupClick_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("frmIpGroup_SaveIpGroupClick_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIpGroup_SaveIpGroupClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmIpGroup_SaveIpGroupClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIpGroup_Title_CreateIpGroup() As String
            Get
                Return ResourceManager.GetString("frmIpGroup_Title_CreateIpGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmIpGroup_Title_EditIpGroup() As String
            Get
                Return ResourceManager.GetString("frmIpGroup_Title_EditIpGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmLicenceStatus_ExpiredLicence() As String
            Get
                Return ResourceManager.GetString("frmLicenceStatus_ExpiredLicence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmLicenceStatus_InvalidLicence() As String
            Get
                Return ResourceManager.GetString("frmLicenceStatus_InvalidLicence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmLicenceStatus_NotExistingLicence() As String
            Get
                Return ResourceManager.GetString("frmLicenceStatus_NotExistingLicence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeAddresses() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeAddresses", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeAddressGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeAddressGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeApplicationGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeApplicationGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeApplicationPool() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeApplicationPool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeApplications() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeApplications", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeArchivedRemarks() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeArchivedRemarks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeAttributeGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeAttributeGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeAttributePool() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeAttributePool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeAttributes() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeAttributes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeCategories() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeCategories", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeCodeRegistrations() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeCodeRegistrations", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeDomainRegistrations() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeDomainRegistrations", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeEmailAddresses() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeEmailAddresses", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeEmailAddressGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeEmailAddressGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeEmailPool() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeEmailPool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeGlobalRestrictions() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeGlobalRestrictions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeGlobalRestrictions_DirectoryServiceAttributes() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeGlobalRestrictions_DirectoryServiceAttributes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeGlobalRestrictions_DirectoryServiceObjects() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeGlobalRestrictions_DirectoryServiceObjects", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeGlobalRestrictions_Network() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeGlobalRestrictions_Network", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeGlobalRestrictions_Registry() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeGlobalRestrictions_Registry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeIpPool() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeIpPool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeMicrosoftTeamsEntries() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeMicrosoftTeamsEntries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeMicrosoftTeamsPool() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeMicrosoftTeamsPool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeMicrsoftTeamsGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeMicrsoftTeamsGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeMobileDevices() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeMobileDevices", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRegistrationOptions() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRegistrationOptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRegistryEntries() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRegistryEntries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRegistryGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRegistryGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRegistryPool() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRegistryPool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRemarkGroups() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRemarkGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRemarks() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRemarks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRemarksActive() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRemarksActive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRemarksDone() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRemarksDone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRemarksPending() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRemarksPending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeRemovedRemarks() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeRemovedRemarks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeSpecialRemarks() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeSpecialRemarks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Navigation_NodeTemplates() As String
            Get
                Return ResourceManager.GetString("frmMain_Navigation_NodeTemplates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Title_RegisteredVersion() As String
            Get
                Return ResourceManager.GetString("frmMain_Title_RegisteredVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Title_UnregisteredVersion() As String
            Get
                Return ResourceManager.GetString("frmMain_Title_UnregisteredVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_AutomaticUpdateAvailable() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_AutomaticUpdateAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_AutomaticUpdateAvailable_Show() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_AutomaticUpdateAvailable_Show", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_AutomaticUpdateError() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_AutomaticUpdateError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_ManualUpdateError() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_ManualUpdateError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_NoUpdateAvailable() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_NoUpdateAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_Search() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_Search", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Update_SearchInProgress() As String
            Get
                Return ResourceManager.GetString("frmMain_Update_SearchInProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_IncomingWebhookOutdated() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_IncomingWebhookOutdated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingMobilePublicationPlural_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingMobilePublicationPlural_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingMobilePublicationSingular_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingMobilePublicationSingular_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingMobileReadingConfirmationRefreshPlural_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingMobileReadingConfirmationRefreshPlural_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingMobileReadingConfirmationRefreshSingular_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingMobileReadingConfirmationRefreshSingular_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingPublicationPlural_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingPublicationPlural_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingPublicationPlural_Part2() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingPublicationPlural_Part2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingPublicationSingular_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingPublicationSingular_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingPublicationSingular_Part2() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingPublicationSingular_Part2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingReadingConfirmationRefreshPlural_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingReadingConfirmationRefreshPlural_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingReadingConfirmationRefreshPlural_Part2() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingReadingConfirmationRefreshPlural_Part2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingReadingConfirmationRefreshSingular_Part1() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingReadingConfirmationRefreshSingular_Part1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Warning_PendingReadingConfirmationRefreshSingular_Part2() As String
            Get
                Return ResourceManager.GetString("frmMain_Warning_PendingReadingConfirmationRefreshSingular_Part2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsChannel_Title_Create() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsChannel_Title_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsChannel_Title_Edit() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsChannel_Title_Edit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsGroup_Title_Create() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsGroup_Title_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsGroup_Title_Edit() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsGroup_Title_Edit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsPreview_ProgressText_CompletedSuccessful() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsPreview_ProgressText_CompletedSuccessful", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsPreview_ProgressText_CompletedWithErrors() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsPreview_ProgressText_CompletedWithErrors", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMicrosoftTeamsPreview_ProgressText_SendingPreview() As String
            Get
                Return ResourceManager.GetString("frmMicrosoftTeamsPreview_ProgressText_SendingPreview", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileDeviceSubscriptions_LoadingCategories() As String
            Get
                Return ResourceManager.GetString("frmMobileDeviceSubscriptions_LoadingCategories", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileDeviceSubscriptions_RegistrationMethod_Code() As String
            Get
                Return ResourceManager.GetString("frmMobileDeviceSubscriptions_RegistrationMethod_Code", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileDeviceSubscriptions_RegistrationMethod_Email() As String
            Get
                Return ResourceManager.GetString("frmMobileDeviceSubscriptions_RegistrationMethod_Email", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileDeviceSubscriptions_RemovingSubscriptions() As String
            Get
                Return ResourceManager.GetString("frmMobileDeviceSubscriptions_RemovingSubscriptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileDeviceSubscriptions_SavingSubscriptions() As String
            Get
                Return ResourceManager.GetString("frmMobileDeviceSubscriptions_SavingSubscriptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileDeviceSubscriptions_Title() As String
            Get
                Return ResourceManager.GetString("frmMobileDeviceSubscriptions_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileRemark_IsValidUserInput_ErrorNoCategories() As String
            Get
                Return ResourceManager.GetString("frmMobileRemark_IsValidUserInput_ErrorNoCategories", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileRemark_IsValidUserInput_ErrorNoRegistrationOption() As String
            Get
                Return ResourceManager.GetString("frmMobileRemark_IsValidUserInput_ErrorNoRegistrationOption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileRemark_IsValidUserInput_ErrorResolveMessageStartTimeAfterRemarkEndTime() As String
            Get
                Return ResourceManager.GetString("frmMobileRemark_IsValidUserInput_ErrorResolveMessageStartTimeAfterRemarkEndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileRemarkGoup_IsValidUserInput_ErrorEndpointWithDefaultOutputFormatMissing() As String
            Get
                Return ResourceManager.GetString("frmMobileRemarkGoup_IsValidUserInput_ErrorEndpointWithDefaultOutputFormatMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("frmMobileRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMobileRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmMobileRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotAdded() As String
            Get
                Return ResourceManager.GetString("frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotAdded", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotDeleted() As String
            Get
                Return ResourceManager.GetString("frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotDeleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotRetrieved() As String
            Get
                Return ResourceManager.GetString("frmMongoDbAtlasEndpoint_ConnectionTest_DocumentNotRetrieved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_CancelQuestion() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_CancelQuestion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_ConvertRemarks_Title() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_ConvertRemarks_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_InsertMessage() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_InsertMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_InsertMessages() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_InsertMessages", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_Intro_ConvertRemarks_Plural() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_Intro_ConvertRemarks_Plural", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_Intro_ConvertRemarks_Singular() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_Intro_ConvertRemarks_Singular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_Intro_CopyMobileRemarksToOtherRemarkGroup_Plural() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_Intro_CopyMobileRemarksToOtherRemarkGroup_Plural", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPastedRemarksEditor_Intro_CopyMobileRemarksToOtherRemarkGroup_Singular() As String
            Get
                Return ResourceManager.GetString("frmPastedRemarksEditor_Intro_CopyMobileRemarksToOtherRemarkGroup_Singular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolBrowser_FormTitle_Application() As String
            Get
                Return ResourceManager.GetString("frmPoolBrowser_FormTitle_Application", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolBrowser_FormTitle_Attribute() As String
            Get
                Return ResourceManager.GetString("frmPoolBrowser_FormTitle_Attribute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolBrowser_FormTitle_EmailAddress() As String
            Get
                Return ResourceManager.GetString("frmPoolBrowser_FormTitle_EmailAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolBrowser_FormTitle_MicrosoftTeams() As String
            Get
                Return ResourceManager.GetString("frmPoolBrowser_FormTitle_MicrosoftTeams", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolBrowser_FormTitle_Network() As String
            Get
                Return ResourceManager.GetString("frmPoolBrowser_FormTitle_Network", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolBrowser_FormTitle_Registry() As String
            Get
                Return ResourceManager.GetString("frmPoolBrowser_FormTitle_Registry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolEntryReferenceEditor_CancelQuestion() As String
            Get
                Return ResourceManager.GetString("frmPoolEntryReferenceEditor_CancelQuestion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPoolEntryReferenceEditor_OnlyRestrictionTooltip() As String
            Get
                Return ResourceManager.GetString("frmPoolEntryReferenceEditor_OnlyRestrictionTooltip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPrerequisiteCheckResultView_ErrorEndpointWithDefaultOutputFormatMissing() As String
            Get
                Return ResourceManager.GetString("frmPrerequisiteCheckResultView_ErrorEndpointWithDefaultOutputFormatMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPreview_Load_ErrorPreviewFailed() As String
            Get
                Return ResourceManager.GetString("frmPreview_Load_ErrorPreviewFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPreview_NoClientPathSpecified() As String
            Get
                Return ResourceManager.GetString("frmPreview_NoClientPathSpecified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPreview_OldClientVersion() As String
            Get
                Return ResourceManager.GetString("frmPreview_OldClientVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPreview_Tip_InsertionSymbol() As String
            Get
                Return ResourceManager.GetString("frmPreview_Tip_InsertionSymbol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPreview_Tip_SilentSymbol() As String
            Get
                Return ResourceManager.GetString("frmPreview_Tip_SilentSymbol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublish_DisabledRemark() As String
            Get
                Return ResourceManager.GetString("frmPublish_DisabledRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublish_PublishRemarks_ErrorPublishFailedMessage() As String
            Get
                Return ResourceManager.GetString("frmPublish_PublishRemarks_ErrorPublishFailedMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublish_RemarkGroupNameWithDemo() As String
            Get
                Return ResourceManager.GetString("frmPublish_RemarkGroupNameWithDemo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublish_RemarkOutOfDemoPeriod_Description() As String
            Get
                Return ResourceManager.GetString("frmPublish_RemarkOutOfDemoPeriod_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublish_RemarkOutOfDemoPeriod_Title() As String
            Get
                Return ResourceManager.GetString("frmPublish_RemarkOutOfDemoPeriod_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublish_UpdateDialogValues_Visibility() As String
            Get
                Return ResourceManager.GetString("frmPublish_UpdateDialogValues_Visibility", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_Aborted() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_Aborted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_EndpointProcessed() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_EndpointProcessed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_EndpointsProcessed() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_EndpointsProcessed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_ExternalRecipientsNotified() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_ExternalRecipientsNotified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_ExternalRecipientsNotNotified() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_ExternalRecipientsNotNotified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_MobileRemarkGroup() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_MobileRemarkGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_ProgressText_Completed() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_ProgressText_Completed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_ProgressText_CompletedWithErrors() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_ProgressText_CompletedWithErrors", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_ProgressText_EndpointInProgress() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_ProgressText_EndpointInProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_ProgressText_Pushing() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_ProgressText_Pushing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_StatusText_CompletedSuccessful() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_StatusText_CompletedSuccessful", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_StatusText_CompletedWithError() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_StatusText_CompletedWithError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_StatusText_InProgress() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_StatusText_InProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_StatusText_Pending() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_StatusText_Pending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_StatusText_Preparing() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_StatusText_Preparing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmPublishProcessor_Title_ClientRestart() As String
            Get
                Return ResourceManager.GetString("frmPublishProcessor_Title_ClientRestart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReadingConfirmationRefresh_ImpactState_Unchanged() As String
            Get
                Return ResourceManager.GetString("frmReadingConfirmationRefresh_ImpactState_Unchanged", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReadingConfirmationRefresh_ImpactState_Updated() As String
            Get
                Return ResourceManager.GetString("frmReadingConfirmationRefresh_ImpactState_Updated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReadingConfirmationRefresh_ProcessingState_NotPublished() As String
            Get
                Return ResourceManager.GetString("frmReadingConfirmationRefresh_ProcessingState_NotPublished", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReadingConfirmationRefresh_ProcessingState_ReadingConfirmationDisabled() As String
            Get
                Return ResourceManager.GetString("frmReadingConfirmationRefresh_ProcessingState_ReadingConfirmationDisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReadingConfirmationRefresh_ServiceUnavailable() As String
            Get
                Return ResourceManager.GetString("frmReadingConfirmationRefresh_ServiceUnavailable", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
