/*
 * Holds two general support-case options for a settings page to bind to: an
 * AutomaticScreenshotCreationBehaviour value and a boolean warning flag. The constructor writes
 * the backing fields directly, so the initial values raise no change notification. Later
 * assignments go through the setters, which hand NotifyIf an inequality check, the field update
 * and the property name. Neither property has a validation rule, so GetErrorMessage returns null
 * for every name.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class CreateSupportCaseGeneralViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private bool _supportCaseMapiShowOutlookNotRunningWarning;
        private AutomaticScreenshotCreationBehaviour _supportCaseCreateScreenshotDirectGeneralSetting;

        #endregion

        #region Properties

        public bool SupportCaseMapiShowOutlookNotRunningWarning
        {
            get { return _supportCaseMapiShowOutlookNotRunningWarning; }
            set
            {
                NotifyIf(_supportCaseMapiShowOutlookNotRunningWarning != value, () =>
                {
                    _supportCaseMapiShowOutlookNotRunningWarning = value;
                }, nameof(SupportCaseMapiShowOutlookNotRunningWarning));
            }
        }

        public AutomaticScreenshotCreationBehaviour SupportCaseCreateScreenshotDirectGeneralSetting
        {
            get { return _supportCaseCreateScreenshotDirectGeneralSetting; }
            set
            {
                NotifyIf(_supportCaseCreateScreenshotDirectGeneralSetting != value, () =>
                {
                    _supportCaseCreateScreenshotDirectGeneralSetting = value;
                }, nameof(SupportCaseCreateScreenshotDirectGeneralSetting));
            }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// The screenshot setting comes first and the warning flag second, which is the reverse of
        /// the field order; callers must pass the arguments in this order.
        /// </summary>
        public CreateSupportCaseGeneralViewModel(AutomaticScreenshotCreationBehaviour supportCaseCreateScreenshotDirectGeneralSetting, bool supportCaseMapiShowOutlookNotRunningWarning)
        {
            _supportCaseCreateScreenshotDirectGeneralSetting = supportCaseCreateScreenshotDirectGeneralSetting;
            _supportCaseMapiShowOutlookNotRunningWarning = supportCaseMapiShowOutlookNotRunningWarning;
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName) {
            return null;
        }
    }
}
