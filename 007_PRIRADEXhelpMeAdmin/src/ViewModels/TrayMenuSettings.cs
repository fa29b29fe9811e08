/*
 * Holds two booleans that switch the tray menu's create-support-case and show-service-portal
 * items, with the rule that at least one must stay enabled. Each setter validates both properties,
 * and so does the constructor, so the shared error appears on both fields together and clears from
 * both together.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class TrayMenuSettingsViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private bool _createSupportCaseTrayMenuItemSetting;
        private bool _showServicePortalTrayMenuItemSetting;

        #endregion

        #region Properties

        public bool CreateSupportCaseTrayMenuItemSetting
        {
            get { return _createSupportCaseTrayMenuItemSetting; }
            set
            {
                NotifyIf(_createSupportCaseTrayMenuItemSetting != value, () =>
                {
                    _createSupportCaseTrayMenuItemSetting = value;
                    Validate(nameof(CreateSupportCaseTrayMenuItemSetting));
                    // Revalidating the other flag clears its error too. With both flags off,
                    // turning this one on removes the message from both.
                    Validate(nameof(ShowServicePortalTrayMenuItemSetting));
                }, nameof(CreateSupportCaseTrayMenuItemSetting));
            }
        }

        public bool ShowServicePortalTrayMenuItemSetting
        {
            get { return _showServicePortalTrayMenuItemSetting; }
            set
            {
                NotifyIf(_showServicePortalTrayMenuItemSetting != value, () =>
                {
                    _showServicePortalTrayMenuItemSetting = value;
                    Validate(nameof(ShowServicePortalTrayMenuItemSetting));
                    Validate(nameof(CreateSupportCaseTrayMenuItemSetting));
                }, nameof(ShowServicePortalTrayMenuItemSetting));
            }
        }

        #endregion

        #region Constructors

        public TrayMenuSettingsViewModel(bool createSupportCaseTrayMenuItemSetting, bool showServicePortalTrayMenuItemSetting)
        {
            _createSupportCaseTrayMenuItemSetting = createSupportCaseTrayMenuItemSetting;
            _showServicePortalTrayMenuItemSetting = showServicePortalTrayMenuItemSetting;

            Validate(nameof(CreateSupportCaseTrayMenuItemSetting));
            Validate(nameof(ShowServicePortalTrayMenuItemSetting));
        }

        #endregion

        /// <summary>
        /// propName is ignored because the rule spans both flags. Every name gets the same result:
        /// an error only when both flags are false.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            if (!CreateSupportCaseTrayMenuItemSetting && !ShowServicePortalTrayMenuItemSetting)
            {
                error = new ErrorInfo {ErrorMessage = "ErrorMessageAtLeastOneSettingNeeded"};
            }

            return error;
        }
    }
}
