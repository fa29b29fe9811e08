Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property frmRegistry_ValueType_Any() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_Any", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistry_ValueType_Binary() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_Binary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistry_ValueType_DWord() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_DWord", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistry_ValueType_ExpandableString() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_ExpandableString", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistry_ValueType_MultiString() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_MultiString", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistry_ValueType_QWord() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_QWord", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistry_ValueType_String() As String
            Get
                Return ResourceManager.GetString("frmRegistry_ValueType_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_DoesNotMatchCurrentSettings() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_DoesNotMatchCurrentSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_InvalidPath() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_InvalidPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_InvalidValue() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_InvalidValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_LoadingErrorValue() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_LoadingErrorValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_MatchesCurrentSettings() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_MatchesCurrentSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_TypeMismatch() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_TypeMismatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Preview_ValidationFailed() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Preview_ValidationFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Title_Create() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Title_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryEntry_Title_Edit() As String
            Get
                Return ResourceManager.GetString("frmRegistryEntry_Title_Edit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryGroup_Title_Create() As String
            Get
                Return ResourceManager.GetString("frmRegistryGroup_Title_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRegistryGroup_Title_Edit() As String
            Get
                Return ResourceManager.GetString("frmRegistryGroup_Title_Edit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Appearance_FullscreenSettings() As String
            Get
                Return ResourceManager.GetString("frmRemark_Appearance_FullscreenSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Appearance_InsertionSettings() As String
            Get
                Return ResourceManager.GetString("frmRemark_Appearance_InsertionSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Description_Insertion_Duration() As String
            Get
                Return ResourceManager.GetString("frmRemark_Description_Insertion_Duration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Description_Insertion_Permanent() As String
            Get
                Return ResourceManager.GetString("frmRemark_Description_Insertion_Permanent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_EditRemarkRow_MinutesAfter() As String
            Get
                Return ResourceManager.GetString("frmRemark_EditRemarkRow_MinutesAfter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_EditRemarkRow_MinutesBefore() As String
            Get
                Return ResourceManager.GetString("frmRemark_EditRemarkRow_MinutesBefore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorEndTimeEqualsStartTime() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorEndTimeEqualsStartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorInvalidResolveMessageStartTime() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorInvalidResolveMessageStartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoApplicationInGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoApplicationInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoApplicationOrGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoApplicationOrGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoDirectoryServiceAttributeInGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoDirectoryServiceAttributeInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoDirectoryServiceAttributeRestriction() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoDirectoryServiceAttributeRestriction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoDirectoryServiceObjectRestriction() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoDirectoryServiceObjectRestriction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoEmailAddressInGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoEmailAddressInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoExternalRecipient() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoExternalRecipient", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoMicrosoftTeamsChannelInGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoMicrosoftTeamsChannelInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoNetworkObjectInGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoNetworkObjectInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoNetworkRestriction() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoNetworkRestriction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoRegistryEntriesInGroup() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoRegistryEntriesInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoRegistryRestriction() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoRegistryRestriction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoStatusUpdates() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoStatusUpdates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorNoWarnings() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorNoWarnings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorStartTimeAfterEndTime() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorStartTimeAfterEndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorStatusUpdateTimeInvalid() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorStatusUpdateTimeInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_ErrorWarningTimeAfterStartTime() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_ErrorWarningTimeAfterStartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_InvalidVariables() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_InvalidVariables", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_LocalizationInvalidVariable() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_LocalizationInvalidVariable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_MissingMessageLocalization() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_MissingMessageLocalization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_MissingReasonLocalization() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_MissingReasonLocalization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_MissingStatusUpdateMessageDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_MissingStatusUpdateMessageDefaultLocalization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_MissingStatusUpdateMessageLocalization() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_MissingStatusUpdateMessageLocalization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_MissingWarningMessageDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_MissingWarningMessageDefaultLocalization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_IsValidUserInput_MissingWarningMessageLocalization() As String
            Get
                Return ResourceManager.GetString("frmRemark_IsValidUserInput_MissingWarningMessageLocalization", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_LimitUsageDisabledByProcessTermination() As String
            Get
                Return ResourceManager.GetString("frmRemark_LimitUsageDisabledByProcessTermination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_OverlappingRemarkWithIdenticalPropertiesExsting() As String
            Get
                Return ResourceManager.GetString("frmRemark_OverlappingRemarkWithIdenticalPropertiesExsting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_RemarkCompletedEarlyWarningBody() As String
            Get
                Return ResourceManager.GetString("frmRemark_RemarkCompletedEarlyWarningBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_RemarkCompletedEarlyWarningCaption() As String
            Get
                Return ResourceManager.GetString("frmRemark_RemarkCompletedEarlyWarningCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_RemarkPublishedOnceWarningBody() As String
            Get
                Return ResourceManager.GetString("frmRemark_RemarkPublishedOnceWarningBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_RemarkPublishedOnceWarningCaption() As String
            Get
                Return ResourceManager.GetString("frmRemark_RemarkPublishedOnceWarningCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_ResolveMessageStartTime_MessageEndTime() As String
            Get
                Return ResourceManager.GetString("frmRemark_ResolveMessageStartTime_MessageEndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_TabClosingMessage() As String
            Get
                Return ResourceManager.GetString("frmRemark_TabClosingMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Tag_RestrictionsInformation() As String
            Get
                Return ResourceManager.GetString("frmRemark_Tag_RestrictionsInformation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Title_CreateRemark() As String
            Get
                Return ResourceManager.GetString("frmRemark_Title_CreateRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemark_Title_EditRemark() As String
            Get
                Return ResourceManager.GetString("frmRemark_Title_EditRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkComprer_ChangedInTheMeantime() As String
            Get
                Return ResourceManager.GetString("frmRemarkComprer_ChangedInTheMeantime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_ActivateCertificate_Body() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_ActivateCertificate_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_DisableCertificate_Body() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_DisableCertificate_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_DisableCertificate_Title() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_DisableCertificate_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_ImportAdminCertificate_AlreadyExists_Body() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_ImportAdminCertificate_AlreadyExists_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_ImportAdminCertificate_Failure_Body() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_ImportAdminCertificate_Failure_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_ImportAdminCertificate_Title() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_ImportAdminCertificate_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_SaveRemarkGroupClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_Title_CreateRemarkGroup() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_Title_CreateRemarkGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroup_Title_EditRemarkGroup() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroup_Title_EditRemarkGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkGroupsDeletion_Progress() As String
            Get
                Return ResourceManager.GetString("frmRemarkGroupsDeletion_Progress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkStatusUpdate_Title_CreateStatusUpdate() As String
            Get
                Return ResourceManager.GetString("frmRemarkStatusUpdate_Title_CreateStatusUpdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkStatusUpdate_Title_EditStatusUpdate() As String
            Get
                Return ResourceManager.GetString("frmRemarkStatusUpdate_Title_EditStatusUpdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplate_IsValidUserInput_ErrorInvalidKey() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplate_IsValidUserInput_ErrorInvalidKey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplate_NoRemark() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplate_NoRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplate_RemarkForDesktopClients() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplate_RemarkForDesktopClients", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplate_RemarkForMobileClients() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplate_RemarkForMobileClients", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplate_Title_CreateTemplate() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplate_Title_CreateTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplate_Title_EditTemplate() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplate_Title_EditTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateFolder_Title_CreateTemplateFolder() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateFolder_Title_CreateTemplateFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateFolder_Title_EditTemplateFolder() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateFolder_Title_EditTemplateFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateFromRemark_Title_CreateTemplateFromRemark() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateFromRemark_Title_CreateTemplateFromRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateTargetTypeMismatch_DesktopClients() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateTargetTypeMismatch_DesktopClients", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateTargetTypeMismatch_DesktopRemark() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateTargetTypeMismatch_DesktopRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateTargetTypeMismatch_MobileClients() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateTargetTypeMismatch_MobileClients", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateTargetTypeMismatch_MobileRemark() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateTargetTypeMismatch_MobileRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkTemplateTargetTypeMismatch_TypeMismatch() As String
            Get
                Return ResourceManager.GetString("frmRemarkTemplateTargetTypeMismatch_TypeMismatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkWarning_Title_CreateWarning() As String
            Get
                Return ResourceManager.GetString("frmRemarkWarning_Title_CreateWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemarkWarning_Title_EditWarning() As String
            Get
                Return ResourceManager.GetString("frmRemarkWarning_Title_EditWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmRemoveMobileRemarkGroup_Remove_Intro() As String
            Get
                Return ResourceManager.GetString("frmRemoveMobileRemarkGroup_Remove_Intro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Description() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Description_SubscriptionForCategory() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Description_SubscriptionForCategory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Description_SubscriptionForDevice() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Description_SubscriptionForDevice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Exclusion() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Exclusion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Inclusion() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Inclusion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Locked() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Locked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Note_Replace() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Note_Replace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Note_Replace_Subscription() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Note_Replace_Subscription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Note_Skip() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Note_Skip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Note_Skip_Subscription() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Note_Skip_Subscription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmReplaceEntry_Unlocked() As String
            Get
                Return ResourceManager.GetString("frmReplaceEntry_Unlocked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSettings_RemoveDirectoryService_FailedDueToExistingReferences() As String
            Get
                Return ResourceManager.GetString("frmSettings_RemoveDirectoryService_FailedDueToExistingReferences", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSettings_StoreSettings_MessageBoxRestartRequiredBody() As String
            Get
                Return ResourceManager.GetString("frmSettings_StoreSettings_MessageBoxRestartRequiredBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSettings_StoreSettings_MessageBoxRestartRequiredCaption() As String
            Get
                Return ResourceManager.GetString("frmSettings_StoreSettings_MessageBoxRestartRequiredCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmStaticRemark_IsValidUserInput_ErrorNoApplicationInGroup() As String
            Get
                Return ResourceManager.GetString("frmStaticRemark_IsValidUserInput_ErrorNoApplicationInGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmStaticRemark_IsValidUserInput_ErrorNoApplicationOrGroup() As String
            Get
                Return ResourceManager.GetString("frmStaticRemark_IsValidUserInput_ErrorNoApplicationOrGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmStaticRemark_Title_CreateRemark() As String
            Get
                Return ResourceManager.GetString("frmStaticRemark_Title_CreateRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmStaticRemark_Title_ModifyRemark() As String
            Get
                Return ResourceManager.GetString("frmStaticRemark_Title_ModifyRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUpdateDetected_AdminDatabaseUpdate() As String
            Get
                Return ResourceManager.GetString("frmUpdateDetected_AdminDatabaseUpdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUpdateDetected_AdminReset() As String
            Get
                Return ResourceManager.GetString("frmUpdateDetected_AdminReset", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmWebDavEndpoint_Url_Watermark_Default() As String
            Get
                Return ResourceManager.GetString("frmWebDavEndpoint_Url_Watermark_Default", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmWebDavEndpoint_Url_Watermark_Web() As String
            Get
                Return ResourceManager.GetString("frmWebDavEndpoint_Url_Watermark_Web", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmWindowTitle_FormTitle_CreateWindowTitle() As String
            Get
                Return ResourceManager.GetString("frmWindowTitle_FormTitle_CreateWindowTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmWindowTitle_FormTitle_EditWindowTitle() As String
            Get
                Return ResourceManager.GetString("frmWindowTitle_FormTitle_EditWindowTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GlobalRestrictionAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionList_Option_RestrictionCreate() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionList_Option_RestrictionCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionList_Option_RestrictionImport() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionList_Option_RestrictionImport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GlobalRestrictionRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionsList_FormTitle_DirectoryServiceAttributes() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionsList_FormTitle_DirectoryServiceAttributes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionsList_FormTitle_DirectoryServiceObjects() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionsList_FormTitle_DirectoryServiceObjects", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionsList_FormTitle_Network() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionsList_FormTitle_Network", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionsList_FormTitle_Registry() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionsList_FormTitle_Registry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionsList_MessageBoxSourceEqualsTarget() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionsList_MessageBoxSourceEqualsTarget", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalRestrictionsView_FormTitle() As String
            Get
                Return ResourceManager.GetString("GlobalRestrictionsView_FormTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Helper_DurationString_Day() As String
            Get
                Return ResourceManager.GetString("Helper_DurationString_Day", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Helper_DurationString_Days() As String
            Get
                Return ResourceManager.GetString("Helper_DurationString_Days", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Helper_DurationString_Hour() As String
            Get
                Return ResourceManager.GetString("Helper_DurationString_Hour", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Helper_DurationString_Hours() As String
            Get
                Return ResourceManager.GetString("Helper_DurationString_Hours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Helper_DurationString_Minute() As String
            Get
                Return ResourceManager.GetString("Helper_DurationString_Minute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Helper_DurationString_Minutes() As String
            Get
                Return ResourceManager.GetString("Helper_DurationString_Minutes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hourglass() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hourglass", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hyperlink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hyperlink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HyperlinkRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HyperlinkRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IBIawsBoxSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IBIawsBoxSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon_256x256() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon_256x256", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InactiveDeutsch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InactiveDeutsch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InactiveEnglish() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InactiveEnglish", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Include() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Include", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Information() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Information", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ip() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ip", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IpAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IpDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
