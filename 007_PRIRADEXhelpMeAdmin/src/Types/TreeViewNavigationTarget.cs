/*
 * Fifteen navigation targets with implicit values 0 through 14 and no localization attributes.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum TreeViewNavigationTarget
    {
        /// <summary>
        /// Each member's numeric value depends on its position, so inserting or reordering members
        /// changes the values of everything after it.
        /// </summary>
        CustomReplacements,
        WindowSettingsServicePortal,
        WindowSettingsIntegratedBrowser,
        DistributionGeneral,
        DistributionProfiles,
        DistributionConnectionSetting,
        CreateSupportCaseOverview,
        CreateSupportCaseGeneral,
        CreateSupportCaseWindowSettings,
        CreateSupportCaseInputFields,
        ServicePortalOverView,
        ServicePortalGeneral,
        ServicePortalWindowSettingOverview,
        ServicePortalCommunicationClientService,
        WindowSettingsGeneral
    }
}
