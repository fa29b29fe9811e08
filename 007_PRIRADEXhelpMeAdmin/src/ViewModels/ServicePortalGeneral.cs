/*
 * Holds two service-portal options for a settings page to bind to: the automatic screenshot
 * behaviour and the browser type for new windows. The constructor writes the values without
 * notifications, and later edits pass through NotifyIf with the property's name. No rules apply,
 * so GetErrorMessage returns null for every property.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class ServicePortalGeneralViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private AutomaticScreenshotCreationBehaviour _supportCaseCreateScreenshotServicePortalGeneralSetting;
        private BrowserType _newWindowBrowserType;

        #endregion

        #region Properties

        public AutomaticScreenshotCreationBehaviour SupportCaseCreateScreenshotServicePortalGeneralSetting
        {
            get { return _supportCaseCreateScreenshotServicePortalGeneralSetting; }
            set
            {
                NotifyIf(_supportCaseCreateScreenshotServicePortalGeneralSetting != value, () =>
                {
                    _supportCaseCreateScreenshotServicePortalGeneralSetting = value;
                }, nameof(SupportCaseCreateScreenshotServicePortalGeneralSetting));
            }
        }

        public BrowserType NewWindowBrowserType
        {
            get { return _newWindowBrowserType; }
            set
            {
                NotifyIf(_newWindowBrowserType != value, () =>
                {
                    _newWindowBrowserType = value;
                }, nameof(NewWindowBrowserType));
            }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Stores the arguments as given. No validation runs here, and neither property has a rule
        /// that could fail.
        /// </summary>
        public ServicePortalGeneralViewModel(AutomaticScreenshotCreationBehaviour supportCaseCreateScreenshotServicePortalGeneralSetting, BrowserType newWindowBrowserType)
        {
            _supportCaseCreateScreenshotServicePortalGeneralSetting = supportCaseCreateScreenshotServicePortalGeneralSetting;
            _newWindowBrowserType = newWindowBrowserType;
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName) {
            return null;
        }
    }
}
