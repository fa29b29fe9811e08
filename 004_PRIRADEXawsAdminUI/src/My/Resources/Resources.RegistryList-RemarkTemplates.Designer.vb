Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property RegistryList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_FormTitle_Registry() As String
            Get
                Return ResourceManager.GetString("RegistryList_FormTitle_Registry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_FormTitle_RegistryGroups() As String
            Get
                Return ResourceManager.GetString("RegistryList_FormTitle_RegistryGroups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryEntryCopyId() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryEntryCopyId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryEntryCreate() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryEntryCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryEntryEdit() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryEntryEdit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryEntryRemove() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryEntryRemove", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryGroupCopyId() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryGroupCopyId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryGroupCreate() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryGroupCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryGroupEdit() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryGroupEdit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryList_Option_RegistryGroupRemove() As String
            Get
                Return ResourceManager.GetString("RegistryList_Option_RegistryGroupRemove", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegistryPackage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPackage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryPackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryPackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryPackageList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPackageList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryPackageRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPackageRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryPoolBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPoolBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryPoolBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryPoolBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RegistryRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkActive() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkActive", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkArchived() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkArchived", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkContentType_Alarm() As String
            Get
                Return ResourceManager.GetString("RemarkContentType_Alarm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkContentType_Change() As String
            Get
                Return ResourceManager.GetString("RemarkContentType_Change", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkContentType_Default() As String
            Get
                Return ResourceManager.GetString("RemarkContentType_Default", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkContentType_Incident() As String
            Get
                Return ResourceManager.GetString("RemarkContentType_Incident", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkContentType_Information() As String
            Get
                Return ResourceManager.GetString("RemarkContentType_Information", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkDone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkDone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkFilteredActive() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkFilteredActive", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkFilteredDone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkFilteredDone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkFilteredPending() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkFilteredPending", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroup_Option_RemarkGroupCopyId() As String
            Get
                Return ResourceManager.GetString("RemarkGroup_Option_RemarkGroupCopyId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroupBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroupBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_Canceled() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_Canceled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnAffected() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnAffected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnCreatedAt() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnCreatedAt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnCreatedBy() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnCreatedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnDisplayed() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnDisplayed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnEndTime() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnEndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnMessage() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnModifiedAt() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnModifiedAt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnModifiedBy() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnModifiedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnNotice() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnNotice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnPresentationType() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnPresentationType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnRead() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnRead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnReason() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnReason", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnStartTime() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnStartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_ColumnType() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_ColumnType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_FilterName_Active() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_FilterName_Active", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_FilterName_All() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_FilterName_All", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_FilterName_Archived() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_FilterName_Archived", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_FilterName_Completed() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_FilterName_Completed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupExport_FilterName_Pending() As String
            Get
                Return ResourceManager.GetString("RemarkGroupExport_FilterName_Pending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_FormTitle() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_FormTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_MessageBoxNoPublishPathBody() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_MessageBoxNoPublishPathBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_MessageBoxNoPublishPathCaption() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_MessageBoxNoPublishPathCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_Option_RemarkGroupCreate() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_Option_RemarkGroupCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_Option_RemarkGroupPublishRemarks() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_Option_RemarkGroupPublishRemarks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_Option_RestartRemarkGroupClients() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_Option_RestartRemarkGroupClients", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_PublishingStatus_Published() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_PublishingStatus_Published", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupList_PublishingStatus_Unpublished() As String
            Get
                Return ResourceManager.GetString("RemarkGroupList_PublishingStatus_Unpublished", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupPublished() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroupPublished", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroups() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroups", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupsBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroupsBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupsList_DeleteRemarkGroups_MessageBoxDeleteBodyPluralInto() As String
            Get
                Return ResourceManager.GetString("RemarkGroupsList_DeleteRemarkGroups_MessageBoxDeleteBodyPluralInto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupsList_DeleteRemarkGroups_MessageBoxDeleteBodyPluralOutro() As String
            Get
                Return ResourceManager.GetString("RemarkGroupsList_DeleteRemarkGroups_MessageBoxDeleteBodyPluralOutro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupUnpublished() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkGroupUnpublished", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkGroupView_FormTitle() As String
            Get
                Return ResourceManager.GetString("RemarkGroupView_FormTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkImpact() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkImpact", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_DeleteRemarkGroup_ContainsMobileRemarkGroup() As String
            Get
                Return ResourceManager.GetString("RemarkList_DeleteRemarkGroup_ContainsMobileRemarkGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_DeleteRemarkGroup_MessageBoxDeleteBodyInto() As String
            Get
                Return ResourceManager.GetString("RemarkList_DeleteRemarkGroup_MessageBoxDeleteBodyInto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_DeleteRemarkGroup_MessageBoxDeleteBodyOutro() As String
            Get
                Return ResourceManager.GetString("RemarkList_DeleteRemarkGroup_MessageBoxDeleteBodyOutro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_DeleteRemarkGroup_MessageBoxDeleteCaption() As String
            Get
                Return ResourceManager.GetString("RemarkList_DeleteRemarkGroup_MessageBoxDeleteCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_EndTime_ResolveMessageIndicator() As String
            Get
                Return ResourceManager.GetString("RemarkList_EndTime_ResolveMessageIndicator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_FormTitle_Active() As String
            Get
                Return ResourceManager.GetString("RemarkList_FormTitle_Active", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_FormTitle_All() As String
            Get
                Return ResourceManager.GetString("RemarkList_FormTitle_All", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_FormTitle_Archived() As String
            Get
                Return ResourceManager.GetString("RemarkList_FormTitle_Archived", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_FormTitle_Done() As String
            Get
                Return ResourceManager.GetString("RemarkList_FormTitle_Done", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_FormTitle_Pending() As String
            Get
                Return ResourceManager.GetString("RemarkList_FormTitle_Pending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_FormTitle_Removed() As String
            Get
                Return ResourceManager.GetString("RemarkList_FormTitle_Removed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact_Affected() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact_Affected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact_Displayed() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact_Displayed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact_LongString() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact_LongString", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact_LongString_AverageSuffix() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact_LongString_AverageSuffix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact_NotAvailableIndicator() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact_NotAvailableIndicator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Impact_Read() As String
            Get
                Return ResourceManager.GetString("RemarkList_Impact_Read", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_CopyRemarkGroupIdToClipboard() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_CopyRemarkGroupIdToClipboard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RefreshImpact() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RefreshImpact", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkArchive() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkArchive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkChangeDate() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkChangeDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkCreate() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkCreateFromTemplate() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkCreateFromTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkDelete() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkDisabled() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkDisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkEdit() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkEdit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkEnabled() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkEnabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkExcelExport() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkExcelExport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkGroupDelete() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkGroupDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkGroupEdit() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkGroupEdit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkPublish() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkPublish", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkResolve() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkResolve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkTemplateCreate() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkTemplateCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_Option_RemarkTemplateFolderCreate() As String
            Get
                Return ResourceManager.GetString("RemarkList_Option_RemarkTemplateFolderCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_RestartRemarkGroupClients_MessageBoxNoPublishPathBody() As String
            Get
                Return ResourceManager.GetString("RemarkList_RestartRemarkGroupClients_MessageBoxNoPublishPathBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_RestartRemarkGroupClients_MessageBoxNoPublishPathCaption() As String
            Get
                Return ResourceManager.GetString("RemarkList_RestartRemarkGroupClients_MessageBoxNoPublishPathCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_ToggleRemarkStatus_MessageBoxEnableNotPossibleBody() As String
            Get
                Return ResourceManager.GetString("RemarkList_ToggleRemarkStatus_MessageBoxEnableNotPossibleBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkList_ToggleRemarkStatus_MessageBoxEnableNotPossibleCaption() As String
            Get
                Return ResourceManager.GetString("RemarkList_ToggleRemarkStatus_MessageBoxEnableNotPossibleCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkPending() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkPending", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Applications() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Applications", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_AutoClose() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_AutoClose", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_AvailableCultures() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_AvailableCultures", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Categories() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Categories", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ContentType() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ContentType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_DirectorySerciceObjectRestrictions() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_DirectorySerciceObjectRestrictions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_DirectoryServiceAttributeRestrictions() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_DirectoryServiceAttributeRestrictions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_EarlyWarnings() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_EarlyWarnings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Enabled() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Enabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_EndTime() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_EndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ExternalId() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ExternalId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ExternalRecipients() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ExternalRecipients", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_FullscreenCountdown() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_FullscreenCountdown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_IgnoreGlobalRestrictions() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_IgnoreGlobalRestrictions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Impact() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Impact", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_IncludeInWebOutput() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_IncludeInWebOutput", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_InsertionDuration() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_InsertionDuration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Killtype() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Killtype", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_LastPublicationDate() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_LastPublicationDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Message() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Message", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_NetworkRestrictions() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_NetworkRestrictions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_NoChanges() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_NoChanges", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Notice() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Notice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ObsufcateData() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ObsufcateData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Origin() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Origin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_PresentationType() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_PresentationType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Reason() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Reason", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_RegistrationOptions() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_RegistrationOptions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_RegistryRestrictions() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_RegistryRestrictions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ResolveMessage() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ResolveMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ShowEndTime() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ShowEndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ShowOnlyOncePerApplication() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ShowOnlyOncePerApplication", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_ShowStartTime() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_ShowStartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_StartTime() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_StartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_StatusUpdates() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_StatusUpdates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Tags() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Tags", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_Timeout() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_Timeout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_TimeSpecification() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_TimeSpecification", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkProperty_WarnOnlyOnce() As String
            Get
                Return ResourceManager.GetString("RemarkProperty_WarnOnlyOnce", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkRemoved() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkRemoved", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTemplate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplateList_Type_RemarkTemplate() As String
            Get
                Return ResourceManager.GetString("RemarkTemplateList_Type_RemarkTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplateList_Type_RemarkTemplateFolder() As String
            Get
                Return ResourceManager.GetString("RemarkTemplateList_Type_RemarkTemplateFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplates() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTemplates", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplatesExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTemplatesExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplateSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTemplateSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemarkTemplatesSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTemplatesSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
