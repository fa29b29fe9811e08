Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingGlobalRestrictions() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingGlobalRestrictions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingItemIntro() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingItemIntro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingItemQuestion() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingItemQuestion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingMicrosoftTeamsGroups() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingMicrosoftTeamsGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingMicrosoftTeamsPreviewChannel() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingMicrosoftTeamsPreviewChannel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingRegistryGroups() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingRegistryGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingRemarkGroups() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingRemarkGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingRemarks() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingRemarks", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingRemarkTemplates() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingRemarkTemplates", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingRemovedRemarks() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingRemovedRemarks", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_ReferencingSettings() As String
            Get
                Return ResourceManager.GetString("Common_ReferencingSettings", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_RemarkLoadedModifiedPropertiesFromDatabase() As String
            Get
                Return ResourceManager.GetString("Common_RemarkLoadedModifiedPropertiesFromDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_RemarkXmlTemplateDefaultNamePrefix() As String
            Get
                Return ResourceManager.GetString("Common_RemarkXmlTemplateDefaultNamePrefix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_RemarkXmlTemplateFilter() As String
            Get
                Return ResourceManager.GetString("Common_RemarkXmlTemplateFilter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Replace() As String
            Get
                Return ResourceManager.GetString("Common_Replace", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_RequiredField() As String
            Get
                Return ResourceManager.GetString("Common_RequiredField", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Save() As String
            Get
                Return ResourceManager.GetString("Common_Save", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_SaveAndPublish() As String
            Get
                Return ResourceManager.GetString("Common_SaveAndPublish", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_SearchResult() As String
            Get
                Return ResourceManager.GetString("Common_SearchResult", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_SearchTerm() As String
            Get
                Return ResourceManager.GetString("Common_SearchTerm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Setting_DefaultFromRemark() As String
            Get
                Return ResourceManager.GetString("Common_Setting_DefaultFromRemark", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Setting_DefaultFromRemarkGroup() As String
            Get
                Return ResourceManager.GetString("Common_Setting_DefaultFromRemarkGroup", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_SizeLimit() As String
            Get
                Return ResourceManager.GetString("Common_SizeLimit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Tags() As String
            Get
                Return ResourceManager.GetString("Common_Tags", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Template() As String
            Get
                Return ResourceManager.GetString("Common_Template", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TenantInfo() As String
            Get
                Return ResourceManager.GetString("Common_TenantInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TimeSpecification_Local() As String
            Get
                Return ResourceManager.GetString("Common_TimeSpecification_Local", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TimeSpecification_UTC() As String
            Get
                Return ResourceManager.GetString("Common_TimeSpecification_UTC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Timezone_Default() As String
            Get
                Return ResourceManager.GetString("Common_Timezone_Default", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Address_Range_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Address_Range_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Address_Single_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Address_Single_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_AddressGroup_Empty_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_AddressGroup_Empty_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_AddressGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_AddressGroup_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Application_BlockedProcessTermination_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Application_BlockedProcessTermination_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Application_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Application_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Application_WindowTitle_BlockedProcessTermination_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Application_WindowTitle_BlockedProcessTermination_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Application_WindowTitle_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Application_WindowTitle_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_ApplicationGroup_Empty_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_ApplicationGroup_Empty_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_ApplicationGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_ApplicationGroup_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_ApplicationGroup_WithApplicationWithBlockedProcessTermination_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_ApplicationGroup_WithApplicationWithBlockedProcessTermination_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Attribute_Computer_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Attribute_Computer_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Attribute_User_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Attribute_User_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_AttributeGroup_Empty_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_AttributeGroup_Empty_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_AttributeGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_AttributeGroup_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_EmailAddress_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_EmailAddress_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_EmailAddressGroup_Empty_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_EmailAddressGroup_Empty_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_EmailAddressGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_EmailAddressGroup_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Exclude_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Exclude_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_ExcludeGlobal_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_ExcludeGlobal_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_Include_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_Include_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_MicrosoftTeamsChannel_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_MicrosoftTeamsChannel_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_DeprecationWarning_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_DeprecationWarning_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_MicrosoftTeamsGroup_Empty_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_MicrosoftTeamsGroup_Empty_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_MicrosoftTeamsGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_MicrosoftTeamsGroup_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_MicrosoftTeamsGroup_WithIncomingWebhooks_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_MicrosoftTeamsGroup_WithIncomingWebhooks_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_RegistryEntry_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_RegistryEntry_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_RegistryGroup_Empty_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_RegistryGroup_Empty_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_TypeImage_RegistryGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("Common_TypeImage_RegistryGroup_Tooltip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Day() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Day", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Days() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Days", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Hour() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Hour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Hours() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Hours", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Minutes() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Minutes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Seconds() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Seconds", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Week() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Week", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Unit_Weeks() As String
            Get
                Return ResourceManager.GetString("Common_Unit_Weeks", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Warning_DotNetFramework45NotInstalled() As String
            Get
                Return ResourceManager.GetString("Common_Warning_DotNetFramework45NotInstalled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Warning_DotNetFramework45NotInstalled_OperationFailed() As String
            Get
                Return ResourceManager.GetString("Common_Warning_DotNetFramework45NotInstalled_OperationFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Warning_DotNetFramework4NotInstalled() As String
            Get
                Return ResourceManager.GetString("Common_Warning_DotNetFramework4NotInstalled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Warning_DotNetFramework4NotInstalled_OperationFailed() As String
            Get
                Return ResourceManager.GetString("Common_Warning_DotNetFramework4NotInstalled_OperationFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Warning_UnrestrictedRemark_Body() As String
            Get
                Return ResourceManager.GetString("Common_Warning_UnrestrictedRemark_Body", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Warning_UnrestrictedRemark_Title() As String
            Get
                Return ResourceManager.GetString("Common_Warning_UnrestrictedRemark_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_WhatDoesThisMean() As String
            Get
                Return ResourceManager.GetString("Common_WhatDoesThisMean", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_WizardButton_Complete() As String
            Get
                Return ResourceManager.GetString("Common_WizardButton_Complete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_WizardButton_Next() As String
            Get
                Return ResourceManager.GetString("Common_WizardButton_Next", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_X_From_Y() As String
            Get
                Return ResourceManager.GetString("Common_X_From_Y", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Common_Yes() As String
            Get
                Return ResourceManager.GetString("Common_Yes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Cross() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cross", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Cut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DataSourceCorrupt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DataSourceCorrupt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlock_Question_Abort() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlock_Question_Abort", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_PendingRequestCheckFailed() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_PendingRequestCheckFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_PendingRequestCheckFailed_Title() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_PendingRequestCheckFailed_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_PendingRequestExisting() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_PendingRequestExisting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_PendingRequestExisting_Title() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_PendingRequestExisting_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_RequestSuccessful() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_RequestSuccessful", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_Timeout() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_Timeout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DataSourceUnlockResult_Timeout_Title() As String
            Get
                Return ResourceManager.GetString("DataSourceUnlockResult_Timeout_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DateShift() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DateShift", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DefaultMode_AdminModeRestartBody() As String
            Get
                Return ResourceManager.GetString("DefaultMode_AdminModeRestartBody", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DefaultMode_AdminModeRestartCaption() As String
            Get
                Return ResourceManager.GetString("DefaultMode_AdminModeRestartCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultRemarkGroupAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultRemarkGroupAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DesktopClients() As String
            Get
                Return ResourceManager.GetString("DesktopClients", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DesktopRemark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DesktopRemark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DesktopRemarkSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DesktopRemarkSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DeviceAndroid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeviceAndroid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DeviceApple() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeviceApple", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DeviceUnknown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeviceUnknown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DeviceWindows() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeviceWindows", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceBrowser_AllDirectoryServices() As String
            Get
                Return ResourceManager.GetString("DirectoryServiceBrowser_AllDirectoryServices", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceMicrosoft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DirectoryServiceMicrosoft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceMicrosoftAzure() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DirectoryServiceMicrosoftAzure", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceNovell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DirectoryServiceNovell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceSearchType_DistinguishedNames() As String
            Get
                Return ResourceManager.GetString("DirectoryServiceSearchType_DistinguishedNames", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceSearchType_Ids() As String
            Get
                Return ResourceManager.GetString("DirectoryServiceSearchType_Ids", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DirectoryServiceSearchType_Wildcards() As String
            Get
                Return ResourceManager.GetString("DirectoryServiceSearchType_Wildcards", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Domain() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Domain", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DomainBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DomainBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistration_Status_Unverified() As String
            Get
                Return ResourceManager.GetString("DomainRegistration_Status_Unverified", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistration_Status_Verified() As String
            Get
                Return ResourceManager.GetString("DomainRegistration_Status_Verified", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationCaption() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationCaptionUnverified() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationCaptionUnverified", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationDetailslBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DomainRegistrationDetailslBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_FormTitle() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_FormTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_MessageBox_DeleteDomain() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_MessageBox_DeleteDomain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_MessageBox_DeleteDomains() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_MessageBox_DeleteDomains", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_Option_CopyId() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_Option_CopyId", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_Option_Create() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_Option_Create", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_Option_Delete() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_Option_Delete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_Option_Details() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_Option_Details", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property DomainRegistrationList_Option_Verify() As String
            Get
                Return ResourceManager.GetString("DomainRegistrationList_Option_Verify", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DomainWithWarning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DomainWithWarning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DotNetFrameworkWarning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DotNetFrameworkWarning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DoubleArrowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleArrowLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DoubleArrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleArrowRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dummy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dummy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Email() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Email", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailGroupList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailGroupList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_FormTitle_Addresses() As String
            Get
                Return ResourceManager.GetString("EmailList_FormTitle_Addresses", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_FormTitle_AddressGroups() As String
            Get
                Return ResourceManager.GetString("EmailList_FormTitle_AddressGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressCopyId() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressCopyId", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressCreate() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressCreate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressDelete() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressEdit() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressEdit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressGroupCopyId() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressGroupCopyId", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressGroupCreate() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressGroupCreate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressGroupDelete() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressGroupDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property EmailList_Option_AddressGroupEdit() As String
            Get
                Return ResourceManager.GetString("EmailList_Option_AddressGroupEdit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPackage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPackage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPackageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPackageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPool", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPoolBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPoolBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmailPoolBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EmailPoolBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Endpoint_EncryptData() As String
            Get
                Return ResourceManager.GetString("Endpoint_EncryptData", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
