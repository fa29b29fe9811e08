Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StatusUpdateTimeInvalid() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StatusUpdateTimeInvalid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_WarningMessageMissingDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_WarningMessageMissingDefaultLocalization", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_WarningMessageMissingLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_WarningMessageMissingLocalization", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_WarningPresentationTypeInvalid() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_WarningPresentationTypeInvalid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_WarningsMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_WarningsMissing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_WarningTimeAfterStartTime() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_WarningTimeAfterStartTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_NoRemarkCreatedBecauseOverlappingRemarkWithIdenticalPropertiesExists() As String
            Get
                Return ResourceManager.GetString("CLI_NoRemarkCreatedBecauseOverlappingRemarkWithIdenticalPropertiesExists", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarkCreatedAndStored() As String
            Get
                Return ResourceManager.GetString("CLI_RemarkCreatedAndStored", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarkCreatedAndStoredAndPublished() As String
            Get
                Return ResourceManager.GetString("CLI_RemarkCreatedAndStoredAndPublished", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarkGroupPublished() As String
            Get
                Return ResourceManager.GetString("CLI_RemarkGroupPublished", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksArchived() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksArchived", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksArchivedAndPublished() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksArchivedAndPublished", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksDisabledAndPublishedByProperties() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksDisabledAndPublishedByProperties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksDisabledByProperties() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksDisabledByProperties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksResolvedAndPublishedByProperties() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksResolvedAndPublishedByProperties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksResolvedAndPublishedByPropertiesWithErrors() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksResolvedAndPublishedByPropertiesWithErrors", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksResolvedByProperties() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksResolvedByProperties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_RemarksResolvedByPropertiesWithErrors() As String
            Get
                Return ResourceManager.GetString("CLI_RemarksResolvedByPropertiesWithErrors", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property Clock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property ClockLocal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ClockLocal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property ClockLocalSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ClockLocalSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property ClockUTC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ClockUTC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property ClockUTCSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ClockUTCSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property Code() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Code", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property CodeBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CodeBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property CodeBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CodeBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistration_Status_Expired() As String
            Get
                Return ResourceManager.GetString("CodeRegistration_Status_Expired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistration_Status_Valid() As String
            Get
                Return ResourceManager.GetString("CodeRegistration_Status_Valid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationCaption() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationCaptionExpired() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationCaptionExpired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_FormTitle() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_FormTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_MessageBox_DeleteCode() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_MessageBox_DeleteCode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_MessageBox_DeleteCodes() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_MessageBox_DeleteCodes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_Option_CopyCodeToClipboard() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_Option_CopyCodeToClipboard", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_Option_CopyId() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_Option_CopyId", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_Option_Create() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_Option_Create", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_Option_Delete() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_Option_Delete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CodeRegistrationList_Option_Edit() As String
            Get
                Return ResourceManager.GetString("CodeRegistrationList_Option_Edit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property CodeWithWarning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CodeWithWarning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property Cog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized Bitmap.
        '''</summary>
        Friend ReadOnly Property CollectionPanelAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollectionPanelAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Activate() As String
            Get
                Return ResourceManager.GetString("Common_Activate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ActivateCertificate_Title() As String
            Get
                Return ResourceManager.GetString("Common_ActivateCertificate_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Add() As String
            Get
                Return ResourceManager.GetString("Common_Add", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Archive() As String
            Get
                Return ResourceManager.GetString("Common_Archive", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_BlockReason_Connecting() As String
            Get
                Return ResourceManager.GetString("Common_BlockReason_Connecting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_BlockReason_GetEntryPoint() As String
            Get
                Return ResourceManager.GetString("Common_BlockReason_GetEntryPoint", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_BlockReason_QueryAffectedObjects() As String
            Get
                Return ResourceManager.GetString("Common_BlockReason_QueryAffectedObjects", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_BlockReason_RestoreEntryPoints() As String
            Get
                Return ResourceManager.GetString("Common_BlockReason_RestoreEntryPoints", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Canceling() As String
            Get
                Return ResourceManager.GetString("Common_Canceling", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_CancelInsert() As String
            Get
                Return ResourceManager.GetString("Common_CancelInsert", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_CancelOperation() As String
            Get
                Return ResourceManager.GetString("Common_CancelOperation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_CancelRemove() As String
            Get
                Return ResourceManager.GetString("Common_CancelRemove", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Caption_Code() As String
            Get
                Return ResourceManager.GetString("Common_Caption_Code", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Caption_Domain() As String
            Get
                Return ResourceManager.GetString("Common_Caption_Domain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Certificate_MissingPrivateKey() As String
            Get
                Return ResourceManager.GetString("Common_Certificate_MissingPrivateKey", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Certificate_Password_Load() As String
            Get
                Return ResourceManager.GetString("Common_Certificate_Password_Load", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Certificate_Password_Save() As String
            Get
                Return ResourceManager.GetString("Common_Certificate_Password_Save", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ClientAzureBlobStorageSettingsFileFilter() As String
            Get
                Return ResourceManager.GetString("Common_ClientAzureBlobStorageSettingsFileFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ClientFirebaseRealtimeDatabaseSettingsFileFilter() As String
            Get
                Return ResourceManager.GetString("Common_ClientFirebaseRealtimeDatabaseSettingsFileFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ClientMongoDbAtlasSettingsFileFilter() As String
            Get
                Return ResourceManager.GetString("Common_ClientMongoDbAtlasSettingsFileFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ConnectionFailed() As String
            Get
                Return ResourceManager.GetString("Common_ConnectionFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ConnectionSuccessful() As String
            Get
                Return ResourceManager.GetString("Common_ConnectionSuccessful", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ContentType() As String
            Get
                Return ResourceManager.GetString("Common_ContentType", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Continue() As String
            Get
                Return ResourceManager.GetString("Common_Continue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Culture_Default() As String
            Get
                Return ResourceManager.GetString("Common_Culture_Default", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Culture_RemoveLanguage() As String
            Get
                Return ResourceManager.GetString("Common_Culture_RemoveLanguage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Culture_Selected() As String
            Get
                Return ResourceManager.GetString("Common_Culture_Selected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_CurrentDomain() As String
            Get
                Return ResourceManager.GetString("Common_CurrentDomain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Data_Tomorrow() As String
            Get
                Return ResourceManager.GetString("Common_Data_Tomorrow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_DataChangedTitle() As String
            Get
                Return ResourceManager.GetString("Common_DataChangedTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_DataRefreshed() As String
            Get
                Return ResourceManager.GetString("Common_DataRefreshed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Date_Today() As String
            Get
                Return ResourceManager.GetString("Common_Date_Today", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Date_Yesterday() As String
            Get
                Return ResourceManager.GetString("Common_Date_Yesterday", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Deactivate() As String
            Get
                Return ResourceManager.GetString("Common_Deactivate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_DefaultValue() As String
            Get
                Return ResourceManager.GetString("Common_DefaultValue", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_EmailSettings_Incomplete() As String
            Get
                Return ResourceManager.GetString("Common_EmailSettings_Incomplete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_EmailSettings_Incomplete_Title() As String
            Get
                Return ResourceManager.GetString("Common_EmailSettings_Incomplete_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Endpoint_TargetPath_Changed_DesktopClient() As String
            Get
                Return ResourceManager.GetString("Common_Endpoint_TargetPath_Changed_DesktopClient", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Endpoint_TargetPath_Changed_MobileClient() As String
            Get
                Return ResourceManager.GetString("Common_Endpoint_TargetPath_Changed_MobileClient", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Endpoint_TargetPath_Changed_WebClient() As String
            Get
                Return ResourceManager.GetString("Common_Endpoint_TargetPath_Changed_WebClient", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_EndpointConfigurationChanged_WarnUserMessage() As String
            Get
                Return ResourceManager.GetString("Common_EndpointConfigurationChanged_WarnUserMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ExportCompleted() As String
            Get
                Return ResourceManager.GetString("Common_ExportCompleted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ExportCompletedTitle() As String
            Get
                Return ResourceManager.GetString("Common_ExportCompletedTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ExternalId() As String
            Get
                Return ResourceManager.GetString("Common_ExternalId", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_FileFilter_AdminCertificate() As String
            Get
                Return ResourceManager.GetString("Common_FileFilter_AdminCertificate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_FileFilter_Certificate() As String
            Get
                Return ResourceManager.GetString("Common_FileFilter_Certificate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_FileFilter_CertificatePublicKey() As String
            Get
                Return ResourceManager.GetString("Common_FileFilter_CertificatePublicKey", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_FileFilter_ClientCertificate() As String
            Get
                Return ResourceManager.GetString("Common_FileFilter_ClientCertificate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_FilterBy() As String
            Get
                Return ResourceManager.GetString("Common_FilterBy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_FurtherInformation() As String
            Get
                Return ResourceManager.GetString("Common_FurtherInformation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_IncompleteInput() As String
            Get
                Return ResourceManager.GetString("Common_IncompleteInput", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidInput() As String
            Get
                Return ResourceManager.GetString("Common_InvalidInput", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidInput_EndpointInUse() As String
            Get
                Return ResourceManager.GetString("Common_InvalidInput_EndpointInUse", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidInputInField() As String
            Get
                Return ResourceManager.GetString("Common_InvalidInputInField", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidIUrl_MissingFileName() As String
            Get
                Return ResourceManager.GetString("Common_InvalidIUrl_MissingFileName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidUrl() As String
            Get
                Return ResourceManager.GetString("Common_InvalidUrl", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidUrl_ftp() As String
            Get
                Return ResourceManager.GetString("Common_InvalidUrl_ftp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_InvalidUrl_Http() As String
            Get
                Return ResourceManager.GetString("Common_InvalidUrl_Http", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_LinkNavigationFailed() As String
            Get
                Return ResourceManager.GetString("Common_LinkNavigationFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_LinkNavigationFailed_NoAvailable() As String
            Get
                Return ResourceManager.GetString("Common_LinkNavigationFailed_NoAvailable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ListCount() As String
            Get
                Return ResourceManager.GetString("Common_ListCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Loaded() As String
            Get
                Return ResourceManager.GetString("Common_Loaded", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Locked() As String
            Get
                Return ResourceManager.GetString("Common_Locked", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_Loading() As String
            Get
                Return ResourceManager.GetString("Common_Message_Loading", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_LoadingCodes() As String
            Get
                Return ResourceManager.GetString("Common_Message_LoadingCodes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_LoadingData() As String
            Get
                Return ResourceManager.GetString("Common_Message_LoadingData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_LoadingDomains() As String
            Get
                Return ResourceManager.GetString("Common_Message_LoadingDomains", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_PrerequisiteFulfilled() As String
            Get
                Return ResourceManager.GetString("Common_Message_PrerequisiteFulfilled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_PrerequisiteNotFulfilled() As String
            Get
                Return ResourceManager.GetString("Common_Message_PrerequisiteNotFulfilled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_ProcessingData() As String
            Get
                Return ResourceManager.GetString("Common_Message_ProcessingData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Message_SavingData() As String
            Get
                Return ResourceManager.GetString("Common_Message_SavingData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MessageBox_DeleteBodyPlural() As String
            Get
                Return ResourceManager.GetString("Common_MessageBox_DeleteBodyPlural", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MessageBox_DeleteBodySingular() As String
            Get
                Return ResourceManager.GetString("Common_MessageBox_DeleteBodySingular", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MessageBox_DeleteBodySingularAnonym() As String
            Get
                Return ResourceManager.GetString("Common_MessageBox_DeleteBodySingularAnonym", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MessageOverwrite() As String
            Get
                Return ResourceManager.GetString("Common_MessageOverwrite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MissingCertificate() As String
            Get
                Return ResourceManager.GetString("Common_MissingCertificate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToArchived() As String
            Get
                Return ResourceManager.GetString("Common_MoveToArchived", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToArchivedBodyPlural() As String
            Get
                Return ResourceManager.GetString("Common_MoveToArchivedBodyPlural", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToArchivedBodySingular() As String
            Get
                Return ResourceManager.GetString("Common_MoveToArchivedBodySingular", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToRemoved() As String
            Get
                Return ResourceManager.GetString("Common_MoveToRemoved", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToRemovedBodyPlural() As String
            Get
                Return ResourceManager.GetString("Common_MoveToRemovedBodyPlural", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToRemovedBodySingular() As String
            Get
                Return ResourceManager.GetString("Common_MoveToRemovedBodySingular", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_MoveToRemovedBodySingularAnonym() As String
            Get
                Return ResourceManager.GetString("Common_MoveToRemovedBodySingularAnonym", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Name() As String
            Get
                Return ResourceManager.GetString("Common_Name", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Never() As String
            Get
                Return ResourceManager.GetString("Common_Never", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_No() As String
            Get
                Return ResourceManager.GetString("Common_No", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_NotAvailable() As String
            Get
                Return ResourceManager.GetString("Common_NotAvailable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_NotLocked() As String
            Get
                Return ResourceManager.GetString("Common_NotLocked", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ObjectType_Computer() As String
            Get
                Return ResourceManager.GetString("Common_ObjectType_Computer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ObjectType_User() As String
            Get
                Return ResourceManager.GetString("Common_ObjectType_User", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_AddHyperlink() As String
            Get
                Return ResourceManager.GetString("Common_Option_AddHyperlink", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_AddVariable() As String
            Get
                Return ResourceManager.GetString("Common_Option_AddVariable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Copy() As String
            Get
                Return ResourceManager.GetString("Common_Option_Copy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_CopyHyperlink() As String
            Get
                Return ResourceManager.GetString("Common_Option_CopyHyperlink", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Cut() As String
            Get
                Return ResourceManager.GetString("Common_Option_Cut", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Delete() As String
            Get
                Return ResourceManager.GetString("Common_Option_Delete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_DeleteHyperlink() As String
            Get
                Return ResourceManager.GetString("Common_Option_DeleteHyperlink", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Edit() As String
            Get
                Return ResourceManager.GetString("Common_Option_Edit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_EditHyperlink() As String
            Get
                Return ResourceManager.GetString("Common_Option_EditHyperlink", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_EditVariable() As String
            Get
                Return ResourceManager.GetString("Common_Option_EditVariable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Export() As String
            Get
                Return ResourceManager.GetString("Common_Option_Export", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Help() As String
            Get
                Return ResourceManager.GetString("Common_Option_Help", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Hyperlink() As String
            Get
                Return ResourceManager.GetString("Common_Option_Hyperlink", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_NotifyExternalRecipients() As String
            Get
                Return ResourceManager.GetString("Common_Option_NotifyExternalRecipients", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_OpenHyperlink() As String
            Get
                Return ResourceManager.GetString("Common_Option_OpenHyperlink", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Paste() As String
            Get
                Return ResourceManager.GetString("Common_Option_Paste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Preview() As String
            Get
                Return ResourceManager.GetString("Common_Option_Preview", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Redo() As String
            Get
                Return ResourceManager.GetString("Common_Option_Redo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Remove() As String
            Get
                Return ResourceManager.GetString("Common_Option_Remove", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_RemoveVariable() As String
            Get
                Return ResourceManager.GetString("Common_Option_RemoveVariable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Restore() As String
            Get
                Return ResourceManager.GetString("Common_Option_Restore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_SelectExistingText() As String
            Get
                Return ResourceManager.GetString("Common_Option_SelectExistingText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_TemplateCreation() As String
            Get
                Return ResourceManager.GetString("Common_Option_TemplateCreation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_Undo() As String
            Get
                Return ResourceManager.GetString("Common_Option_Undo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_VariableCaption() As String
            Get
                Return ResourceManager.GetString("Common_Option_VariableCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Option_VideoTutorial() As String
            Get
                Return ResourceManager.GetString("Common_Option_VideoTutorial", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Origin() As String
            Get
                Return ResourceManager.GetString("Common_Origin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_OS_Android() As String
            Get
                Return ResourceManager.GetString("Common_OS_Android", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_OS_iOS() As String
            Get
                Return ResourceManager.GetString("Common_OS_iOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_OS_Unknown() As String
            Get
                Return ResourceManager.GetString("Common_OS_Unknown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_OS_Windows() As String
            Get
                Return ResourceManager.GetString("Common_OS_Windows", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_OverwriteCaption() As String
            Get
                Return ResourceManager.GetString("Common_OverwriteCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Permanently() As String
            Get
                Return ResourceManager.GetString("Common_Permanently", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessCancelTitle() As String
            Get
                Return ResourceManager.GetString("Common_ProcessCancelTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessingState_Cancelled() As String
            Get
                Return ResourceManager.GetString("Common_ProcessingState_Cancelled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessingState_Completed() As String
            Get
                Return ResourceManager.GetString("Common_ProcessingState_Completed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessingState_CompletedWithErrors() As String
            Get
                Return ResourceManager.GetString("Common_ProcessingState_CompletedWithErrors", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessingState_InProgress() As String
            Get
                Return ResourceManager.GetString("Common_ProcessingState_InProgress", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessingState_Pending() As String
            Get
                Return ResourceManager.GetString("Common_ProcessingState_Pending", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProcessingState_Successful() As String
            Get
                Return ResourceManager.GetString("Common_ProcessingState_Successful", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ProductName() As String
            Get
                Return ResourceManager.GetString("Common_ProductName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Progress_Aborting() As String
            Get
                Return ResourceManager.GetString("Common_Progress_Aborting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Progress_EntryDeletion() As String
            Get
                Return ResourceManager.GetString("Common_Progress_EntryDeletion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Progress_EntryMove() As String
            Get
                Return ResourceManager.GetString("Common_Progress_EntryMove", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Progress_Steps() As String
            Get
                Return ResourceManager.GetString("Common_Progress_Steps", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_Average() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_Average", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_Contains() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_Contains", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_Disabled() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_Disabled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_Pending() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_Pending", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_RefreshRequired() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_RefreshRequired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_Temporary() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_Temporary", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_TemporaryCount() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_TemporaryCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReadingConfirmation_Unpublished() As String
            Get
                Return ResourceManager.GetString("Common_ReadingConfirmation_Unpublished", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_Reason() As String
            Get
                Return ResourceManager.GetString("Common_Reason", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingAddressGroups() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingAddressGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingArchivedRemarks() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingArchivedRemarks", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingAttributeGroups() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingAttributeGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingEmailAddressGroups() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingEmailAddressGroups", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
