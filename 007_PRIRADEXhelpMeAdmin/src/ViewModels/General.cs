/*
 * Holds the synchronisation interval as text, so the page can keep whatever the user types, and
 * checks that it parses as a whole number of at least 30. The constructor also marks this page as
 * selected in navigation and validates the initial value.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class GeneralViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private string _syncInterval;

        #endregion

        #region Properties

        public string SyncInterval
        {
            get { return _syncInterval; }
            set
            {
                NotifyIf(_syncInterval != value, () =>
                {
                    _syncInterval = value;
                    Validate(nameof(SyncInterval));
                }, nameof(SyncInterval));
            }
        }

        #endregion

        #region Constructors

        public GeneralViewModel(string syncInterval)
        {
            IsSelectedInNavigation = true;

            _syncInterval = syncInterval;
            Validate(nameof(SyncInterval));
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;

            if (propName == nameof(SyncInterval))
            {
                // Examples: "abc", "" and numbers beyond the int range fail parsing and are
                // reported as invalid. "29" or "-5" parse but fall below 30. "30" passes.
                if (!int.TryParse(SyncInterval, out int interval))
                {
                    error = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidValue" };
                }
                else if (interval < 30)
                {
                    error = new ErrorInfo { ErrorMessage = "ErrorMessageSyncIntervallLessThanThirtySec" };
                }
            }

            return error;
        }
    }
}
