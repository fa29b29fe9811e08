Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property frmApplication_WindowCaption() As String
            Get
                Return ResourceManager.GetString("frmApplication_WindowCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplication_WindowCaptionUrl() As String
            Get
                Return ResourceManager.GetString("frmApplication_WindowCaptionUrl", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplicationGroup_SaveApplicationGroupClick_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("frmApplicationGroup_SaveApplicationGroupClick_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplicationGroup_SaveApplicationGroupClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmApplicationGroup_SaveApplicationGroupClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplicationGroup_Title_CreateApplicationGroup() As String
            Get
                Return ResourceManager.GetString("frmApplicationGroup_Title_CreateApplicationGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplicationGroup_Title_EditApplicationGroup() As String
            Get
                Return ResourceManager.GetString("frmApplicationGroup_Title_EditApplicationGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_CurrentMessage() As String
            Get
                Return ResourceManager.GetString("frmApplyText_CurrentMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_CurrentTemplate() As String
            Get
                Return ResourceManager.GetString("frmApplyText_CurrentTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_DesktopRemark() As String
            Get
                Return ResourceManager.GetString("frmApplyText_DesktopRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_EarlyWarnings() As String
            Get
                Return ResourceManager.GetString("frmApplyText_EarlyWarnings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_Message() As String
            Get
                Return ResourceManager.GetString("frmApplyText_Message", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_MobileRemark() As String
            Get
                Return ResourceManager.GetString("frmApplyText_MobileRemark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_Reason() As String
            Get
                Return ResourceManager.GetString("frmApplyText_Reason", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_RecentlyUsed() As String
            Get
                Return ResourceManager.GetString("frmApplyText_RecentlyUsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_Remark() As String
            Get
                Return ResourceManager.GetString("frmApplyText_Remark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_ResolveMessage() As String
            Get
                Return ResourceManager.GetString("frmApplyText_ResolveMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmApplyText_StatusUpdates() As String
            Get
                Return ResourceManager.GetString("frmApplyText_StatusUpdates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_PreviewMessage_Information() As String
            Get
                Return ResourceManager.GetString("frmAttribute_PreviewMessage_Information", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_PreviewMessage_InvalidCombination() As String
            Get
                Return ResourceManager.GetString("frmAttribute_PreviewMessage_InvalidCombination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_SearchError_PreviewNotAvailable() As String
            Get
                Return ResourceManager.GetString("frmAttribute_SearchError_PreviewNotAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_Title_CreateAttribute() As String
            Get
                Return ResourceManager.GetString("frmAttribute_Title_CreateAttribute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_Title_EditAttribute() As String
            Get
                Return ResourceManager.GetString("frmAttribute_Title_EditAttribute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_ValueCaption_WithoutType() As String
            Get
                Return ResourceManager.GetString("frmAttribute_ValueCaption_WithoutType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttribute_ValueCaption_WithType() As String
            Get
                Return ResourceManager.GetString("frmAttribute_ValueCaption_WithType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttributeGroup_Title_CreateAttributeGroup() As String
            Get
                Return ResourceManager.GetString("frmAttributeGroup_Title_CreateAttributeGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAttributeGroup_Title_EditAttributeGroup() As String
            Get
                Return ResourceManager.GetString("frmAttributeGroup_Title_EditAttributeGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAzureActiveDirectorySource_ActivateCertificate_Body() As String
            Get
                Return ResourceManager.GetString("frmAzureActiveDirectorySource_ActivateCertificate_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAzureBlobStorageEndpoint_ConnectionTest_FileNotAdded() As String
            Get
                Return ResourceManager.GetString("frmAzureBlobStorageEndpoint_ConnectionTest_FileNotAdded", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAzureBlobStorageEndpoint_ConnectionTest_FileNotDeleted() As String
            Get
                Return ResourceManager.GetString("frmAzureBlobStorageEndpoint_ConnectionTest_FileNotDeleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAzureBlobStorageEndpoint_ConnectionTest_FileNotRetrieved() As String
            Get
                Return ResourceManager.GetString("frmAzureBlobStorageEndpoint_ConnectionTest_FileNotRetrieved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAzureBlobStorageEndpoint_FileNameInvalidCharacters() As String
            Get
                Return ResourceManager.GetString("frmAzureBlobStorageEndpoint_FileNameInvalidCharacters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategory_Title_CreateCategory() As String
            Get
                Return ResourceManager.GetString("frmCategory_Title_CreateCategory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategory_Title_EditCategory() As String
            Get
                Return ResourceManager.GetString("frmCategory_Title_EditCategory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategoryBrowser_LoadingIndicator_Message_LoadingCategories() As String
            Get
                Return ResourceManager.GetString("frmCategoryBrowser_LoadingIndicator_Message_LoadingCategories", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategoryGroup_Title_CreateCategoryGroup() As String
            Get
                Return ResourceManager.GetString("frmCategoryGroup_Title_CreateCategoryGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategoryGroup_Title_EditCategoryGroup() As String
            Get
                Return ResourceManager.GetString("frmCategoryGroup_Title_EditCategoryGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategorySubscriptions_LoadingSubscriptions() As String
            Get
                Return ResourceManager.GetString("frmCategorySubscriptions_LoadingSubscriptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategorySubscriptions_RemovingSubscriptions() As String
            Get
                Return ResourceManager.GetString("frmCategorySubscriptions_RemovingSubscriptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategorySubscriptions_SavingSubscriptions() As String
            Get
                Return ResourceManager.GetString("frmCategorySubscriptions_SavingSubscriptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCategorySubscriptions_Title() As String
            Get
                Return ResourceManager.GetString("frmCategorySubscriptions_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_btnRemove_Plural() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_btnRemove_Plural", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_btnRemove_Singular() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_btnRemove_Singular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_AppVersion() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_AppVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Description() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Id() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Id", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_LastActivity() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_LastActivity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Model() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Model", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Owner() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Owner", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_RegisteredAt() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_RegisteredAt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_RegisteredWith() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_RegisteredWith", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Status() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_ColumnCaption_Status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisterdByMail_LoadingDirectoryServiceSearchSettings() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisterdByMail_LoadingDirectoryServiceSearchSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_CancelQuestion() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_CancelQuestion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_ErrorOccured() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_ErrorOccured", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_RegistrationVerified() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_RegistrationVerified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_RemovingDevices() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_RemovingDevices", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_UserDisabled() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_UserDisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_UserNotFound() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_UserNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCleanUpMobileDevicesRegisteredByMail_ValidatingRegistration() As String
            Get
                Return ResourceManager.GetString("frmCleanUpMobileDevicesRegisteredByMail_ValidatingRegistration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCodeRegistration_Title_CreateCode() As String
            Get
                Return ResourceManager.GetString("frmCodeRegistration_Title_CreateCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCodeRegistration_Title_EditCode() As String
            Get
                Return ResourceManager.GetString("frmCodeRegistration_Title_EditCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceCorrupt_BackupAvailable() As String
            Get
                Return ResourceManager.GetString("frmDataSourceCorrupt_BackupAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceCorrupt_NoBackupAvailable() As String
            Get
                Return ResourceManager.GetString("frmDataSourceCorrupt_NoBackupAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceLocked_UnlockRequest_ProgressValue() As String
            Get
                Return ResourceManager.GetString("frmDataSourceLocked_UnlockRequest_ProgressValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceLocked_UnlockRequest_Title() As String
            Get
                Return ResourceManager.GetString("frmDataSourceLocked_UnlockRequest_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceUnavailable_BackupAvailable() As String
            Get
                Return ResourceManager.GetString("frmDataSourceUnavailable_BackupAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceUnavailable_NoBackupAvailable() As String
            Get
                Return ResourceManager.GetString("frmDataSourceUnavailable_NoBackupAvailable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceUnavailable_OverwriteBackupMessageBox() As String
            Get
                Return ResourceManager.GetString("frmDataSourceUnavailable_OverwriteBackupMessageBox", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceUnlockRequest_RequestRejectedMessage() As String
            Get
                Return ResourceManager.GetString("frmDataSourceUnlockRequest_RequestRejectedMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDataSourceUpdate_UpdateDataSourceCallback_ExpiredExecutableVersionBody() As String
            Get
                Return ResourceManager.GetString("frmDataSourceUpdate_UpdateDataSourceCallback_ExpiredExecutableVersionBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_CurrentValue() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_CurrentValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_DateTimeManipulation_Unchanged() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_DateTimeManipulation_Unchanged", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_InvalidVariable_AutoCorrect_Body() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_InvalidVariable_AutoCorrect_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_InvalidVariable_AutoCorrect_Title() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_InvalidVariable_AutoCorrect_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotANumber() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotANumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_ManipulationCalculation_Add() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_ManipulationCalculation_Add", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_ManipulationCalculation_None() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_ManipulationCalculation_None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_ManipulationCalculation_Set() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_ManipulationCalculation_Set", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_ManipulationExplanation() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_ManipulationExplanation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_Max() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_Max", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_Title_Add() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_Title_Add", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDateTimeVariable_Title_Edit() As String
            Get
                Return ResourceManager.GetString("frmDateTimeVariable_Title_Edit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDemo_lblDaysLeft_Days() As String
            Get
                Return ResourceManager.GetString("frmDemo_lblDaysLeft_Days", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDemo_lblDaysLeft_Expired() As String
            Get
                Return ResourceManager.GetString("frmDemo_lblDaysLeft_Expired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDemo_lblDaysLeft_Today() As String
            Get
                Return ResourceManager.GetString("frmDemo_lblDaysLeft_Today", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDemo_lblIntroduction_EvaluationExpired() As String
            Get
                Return ResourceManager.GetString("frmDemo_lblIntroduction_EvaluationExpired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDemo_lblIntroduction_EvaluationPhase() As String
            Get
                Return ResourceManager.GetString("frmDemo_lblIntroduction_EvaluationPhase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDeviceDeregistration_Progress() As String
            Get
                Return ResourceManager.GetString("frmDeviceDeregistration_Progress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainDeregistration_Progress() As String
            Get
                Return ResourceManager.GetString("frmDomainDeregistration_Progress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_InvalidInput_DomainAlreadyExisting() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_InvalidInput_DomainAlreadyExisting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_InvalidInput_InvalidRegionLength() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_InvalidInput_InvalidRegionLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_LoadingIndicator_Message_Registering() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_LoadingIndicator_Message_Registering", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_ServerError_RegistrationWithDomainAndRegionExists() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_ServerError_RegistrationWithDomainAndRegionExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_ServerError_RegistrationWithDomainAndRegionExists_Title() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_ServerError_RegistrationWithDomainAndRegionExists_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_ServerError_UnconfirmedRegistrationExists() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_ServerError_UnconfirmedRegistrationExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_ServerError_UnconfirmedRegistrationExists_Title() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_ServerError_UnconfirmedRegistrationExists_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainRegistration_Title_Create() As String
            Get
                Return ResourceManager.GetString("frmDomainRegistration_Title_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_LoadingIndicator_TokenRequest() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_LoadingIndicator_TokenRequest", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_LoadingIndicator_Verifying() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_LoadingIndicator_Verifying", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_ServerError_RegistrationNotFound() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_ServerError_RegistrationNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_ServerError_RegistrationNotFound_Title() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_ServerError_RegistrationNotFound_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_ServerError_TokenExpired() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_ServerError_TokenExpired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_ServerError_TokenExpired_Title() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_ServerError_TokenExpired_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDomainVerification_ServerError_TokenInvalid() As String
            Get
                Return ResourceManager.GetString("frmDomainVerification_ServerError_TokenInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddress_IsValidUserInput_InvalidEmailAddress() As String
            Get
                Return ResourceManager.GetString("frmEmailAddress_IsValidUserInput_InvalidEmailAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddress_SaveAddressClick_MessageBoxAddressExistsBody() As String
            Get
                Return ResourceManager.GetString("frmEmailAddress_SaveAddressClick_MessageBoxAddressExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddress_SaveAddressClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmEmailAddress_SaveAddressClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddress_Title_CreateAddress() As String
            Get
                Return ResourceManager.GetString("frmEmailAddress_Title_CreateAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddress_Title_EditAddress() As String
            Get
                Return ResourceManager.GetString("frmEmailAddress_Title_EditAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddressGroup_SaveAddressGroupClick_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("frmEmailAddressGroup_SaveAddressGroupClick_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddressGroup_SaveAddressGroupClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmEmailAddressGroup_SaveAddressGroupClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddressGroup_Title_CreateAddressGroup() As String
            Get
                Return ResourceManager.GetString("frmEmailAddressGroup_Title_CreateAddressGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailAddressGroup_Title_EditAddressGroup() As String
            Get
                Return ResourceManager.GetString("frmEmailAddressGroup_Title_EditAddressGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailRecipientsSelector_PreviewInfo_Message() As String
            Get
                Return ResourceManager.GetString("frmEmailRecipientsSelector_PreviewInfo_Message", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailRecipientsSelector_PreviewInfo_Title() As String
            Get
                Return ResourceManager.GetString("frmEmailRecipientsSelector_PreviewInfo_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_IsValidUserInput_ErrorInvalidPath() As String
            Get
                Return ResourceManager.GetString("frmExecutable_IsValidUserInput_ErrorInvalidPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_IsValidUserInput_ErrorInvalidProcessName() As String
            Get
                Return ResourceManager.GetString("frmExecutable_IsValidUserInput_ErrorInvalidProcessName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_IsValidUserInput_ErrorInvalidVersion() As String
            Get
                Return ResourceManager.GetString("frmExecutable_IsValidUserInput_ErrorInvalidVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_IsValidUserInput_ErrorMaxVersionSmallerThanMinVersion() As String
            Get
                Return ResourceManager.GetString("frmExecutable_IsValidUserInput_ErrorMaxVersionSmallerThanMinVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_IsValidUserInput_ErrorPathHasExeExtension() As String
            Get
                Return ResourceManager.GetString("frmExecutable_IsValidUserInput_ErrorPathHasExeExtension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_IsValidUserInput_ErrorProcessNameHasExeExtension() As String
            Get
                Return ResourceManager.GetString("frmExecutable_IsValidUserInput_ErrorProcessNameHasExeExtension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_Title_CreateExecutable() As String
            Get
                Return ResourceManager.GetString("frmExecutable_Title_CreateExecutable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExecutable_Title_EditExecutable() As String
            Get
                Return ResourceManager.GetString("frmExecutable_Title_EditExecutable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_IsValidUserInput_DataChanged() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_IsValidUserInput_DataChanged", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_IsValidUserInput_NoContentDefined() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_IsValidUserInput_NoContentDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_IsValidUserInput_NoRecipientDefined() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_IsValidUserInput_NoRecipientDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_IsValidUserInput_NoRemarkSelectedForExport() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_IsValidUserInput_NoRemarkSelectedForExport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_IsValidUserInput_NoStatusUpdateSelected() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_IsValidUserInput_NoStatusUpdateSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_IsValidUserInput_NoWarningSelected() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_IsValidUserInput_NoWarningSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_NoMicrosoftTeamsPreviewChannel() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_NoMicrosoftTeamsPreviewChannel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsContentSelector_SelectionArea_Title() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsContentSelector_SelectionArea_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateExpiration() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateExpiration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateIssuer() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_CertificateIssuer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_ContinueQuestion() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_ContinueQuestion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_Prefix() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_CertificateCheck_VerificationWarning_Prefix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_ProgressText_CompletedSuccessful() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_ProgressText_CompletedSuccessful", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_ProgressText_CompletedWithErrors() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_ProgressText_CompletedWithErrors", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_ProgressText_InProgress() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_ProgressText_InProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_StatusText_CompletedSuccessful() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_StatusText_CompletedSuccessful", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_StatusText_CompletedWithError() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_StatusText_CompletedWithError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_StatusText_InProgress() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_StatusText_InProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExternalRecipientsProcessor_StatusText_Pending() As String
            Get
                Return ResourceManager.GetString("frmExternalRecipientsProcessor_StatusText_Pending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFileEndPoint_Error_InvalidDirectory() As String
            Get
                Return ResourceManager.GetString("frmFileEndPoint_Error_InvalidDirectory", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFileEndpoint_TargetPath_Watermark_Default() As String
            Get
                Return ResourceManager.GetString("frmFileEndpoint_TargetPath_Watermark_Default", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFileEndpoint_TargetPath_Watermark_Web() As String
            Get
                Return ResourceManager.GetString("frmFileEndpoint_TargetPath_Watermark_Web", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
