/*
 * Holds the BrowserEngine setting for integrated browser windows as a single bindable value. The
 * constructor stores the given engine without a notification, and later assignments go through
 * NotifyIf. GetErrorMessage has no rule, so the property never reports an error.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class WindowSettingsGeneralViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private BrowserEngine _applicationIntegratedBrowserEngineGeneralSetting;

        #endregion

        #region Properties

        public BrowserEngine ApplicationIntegratedBrowserEngineGeneralSetting
        {
            get { return _applicationIntegratedBrowserEngineGeneralSetting; }
            set
            {
                NotifyIf(_applicationIntegratedBrowserEngineGeneralSetting != value, () =>
                {
                    _applicationIntegratedBrowserEngineGeneralSetting = value;
                }, nameof(ApplicationIntegratedBrowserEngineGeneralSetting));
            }
        }

        #endregion

        #region Constructors

        public WindowSettingsGeneralViewModel(BrowserEngine applicationIntegratedBrowserEngineGeneralSetting)
        {
            _applicationIntegratedBrowserEngineGeneralSetting = applicationIntegratedBrowserEngineGeneralSetting;
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName) {
            return null;
        }
    }
}
